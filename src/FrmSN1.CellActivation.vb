' Handles in-place editing of two grids and fills grid rows from picker dialogs. Activation_Item
' places a combo box, text box or date picker over the current DG1 or DG2 cell, records LastRow
' and LastCol, and sets bDoNotEdit. PSetCellValue later writes the visible editor's value back
' into the cell, hides that editor and clears bDoNotEdit, so the two are called as a pair.
' Activation_FrmAL1 and Activation_FrmBL1 open selection dialogs and copy the chosen account or
' stock items from the database into DG2 or DG1. Each lookup picks a SqlClient or OleDb adapter by
' DatabaseType, fills the shared DataSet DS and clears it afterwards, and every method runs under
' On Error Resume Next, so a failing statement is skipped and execution continues.
Imports System.Data.SqlClient

Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Index selects the grid: 1 for DG1, 2 for DG2, and any other value does nothing. For DG1 the
    ''' first visible editor wins, checked in the order Text1, TDate, ACombo1; for DG2 the order is
    ''' Text2, then ACombo2. The editor whose value was committed is hidden afterwards.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' These columns are stored as numbers through Val, so text that is not a
                    ' number becomes 0; other columns go through Check_Evdario.
                    If Col = 8 Or Col = 10 Or Col = 11 Or Col = 12 Or Col = 13 Or Col = 14 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        ' Sum_Qty is called with the same cell after every numeric store, and
                        ' again below whenever the price is reset.
                        Sum_Qty(Col, Row)
                        ' The minimum price check runs only when all of these hold:
                        ' Users_Check(18) is set, Users_CheckL(0) is not, column 10, 12 or 13 was
                        ' edited, and NoInv.Text is one of the two listed values.
                        If Users_Check(18) = True Then
                            If (Col = 10 Or Col = 12 Or Col = 13) And Users_CheckL(0) = False Then
                                If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Then
                                    If DatabaseType = True Then
                                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code" & SSP(1), GSQLConnection)
                                        ' Appending "" turns a Nothing cell into an empty string,
                                        ' so the parameter always gets a string.
                                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", .Item(2, Row).Value & "")
                                        Adapt.Fill(DS, "Stock_A")
                                    Else
                                        ' OleDb binds ? markers by position, so only the order of
                                        ' parameters matters here, not their names.
                                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection)
                                        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", .Item(2, Row).Value & "")
                                        AAdapt.Fill(DS, "Stock_A")
                                    End If
                                    Dim bBelow1 As Boolean = False
                                    Dim bBelow2 As Boolean = False
                                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                                        ' bBelow1 is true when the row's unit in column 9 equals
                                        ' Type1 and Sale01 is greater than the price in column 12.
                                        ' Example: Sale01 5 with column 12 at 4 shows the warning,
                                        ' writes "5" into column 12 and reruns Sum_Qty; a price of
                                        ' 6 leaves the row unchanged.
                                        bBelow1 = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = .Item(9, Row).Value And _
                                            Val(DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString) > Val(.Item(12, Row).Value)
                                        If bBelow1 Then
                                            MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                            .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
                                            Sum_Qty(Col, Row)
                                        Else
                                            ' This test runs only when the Type1 test did not
                                            ' fire, and applies the same rule using Type2 and
                                            ' Sale11.
                                            bBelow2 = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = .Item(9, Row).Value And _
                                                Val(DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString) > Val(.Item(12, Row).Value)
                                            If bBelow2 Then
                                                MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                                .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
                                                Sum_Qty(Col, Row)
                                            End If
                                        End If
                                    End If
                                    ' Fill appends rows to an existing table, so DS is cleared
                                    ' here to make the next lookup's Rows(0) the new item rather
                                    ' than a stale one.
                                    DS.Clear()
                                End If
                            End If
                        End If
                    Else
                        ' All other DG1 columns are passed through Check_Evdario with grid index 1
                        ' and the raw text.
                        Check_Evdario(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                Else
                    If TDate.Visible = True Then
                        ' The date is stored as text formatted year/month/day, not as a DateTime
                        ' value.
                        .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                        TDate.Visible = False
                    Else
                        If ACombo1.Visible = True Then
                            Check_Evdario(1, ACombo1.Text, Col, Row)
                            ACombo1.Visible = False
                        End If
                    End If
                End If
                ' bDoNotEdit is cleared even when no editor was visible; this ends the state that
                ' Activation_Item began.
                bDoNotEdit = False
            End With
        Else
            If Index = 2 Then
                With DG2
                    If Text2.Visible = True Then
                        ' Columns 0 and 1 are both set to 0 before the new value is written, so
                        ' after the edit only the edited column of that pair holds an amount.
                        If Col < 2 Then
                            .Item(0, Row).Value = 0
                            .Item(1, Row).Value = 0
                            ' "=" asks for the balancing amount. SumNumbers runs first so that
                            ' Betwen is current. Betwen is used as it stands when the row has no
                            ' currency in column 6, no code in column 2, or the currency matches
                            ' SMoney. Otherwise it is converted as Betwen * SolM / column 7.
                            ' Example: Betwen 300, SolM 1 and a rate of 1500 give 0.2, rounded to
                            ' Users_Digits.
                            If Text2.Text = "=" Then
                                SumNumbers(2, False)
                                If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or _
                                    .Item(6, Row).Value = SMoney.Text Then
                                    Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(7, Row).Value), Users_Digits)
                                End If
                            End If
                            ' Val stores the value as a number, so text that is not numeric
                            ' becomes 0; SumNumbers then recomputes with the new value.
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        Else
                            If Col = 7 Then
                                ' The rate in column 7 is accepted only if it is nonzero and the
                                ' row has a currency in column 6. Otherwise the cell keeps its old
                                ' value, although Text2 is still hidden.
                                If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                                    .Item(Col, Row).Value = Val(Text2.Text)
                                    SumNumbers(2, False)
                                End If
                            Else
                                ' All other DG2 columns are passed through Check_Evdario with grid
                                ' index 2.
                                Check_Evdario(2, Text2.Text, Col, Row)
                            End If
                        End If
                        Text2.Visible = False
                    Else
                        If ACombo2.Visible = True Then
                            Check_Evdario(2, ACombo2.Text, Col, Row)
                            ACombo2.Visible = False
                        End If
                    End If
                    bDoNotEdit = False
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' A selects the editor: 1 opens a combo box, 2 a text box and 3 a date picker. DG2 has no date
    ''' picker, so A = 3 with Index 2 only records LastRow and LastCol and sets bDoNotEdit. The
    ''' value is not written here; PSetCellValue commits it later.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' bDoNotEdit is set before any editor is opened and stays True until PSetCellValue clears
        ' it.
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1
                    Dim Strp = .CurrentCell
                    Dim DispR As Rectangle = .GetCellDisplayRectangle(Strp.ColumnIndex, Strp.RowIndex, True)
                    ' Only the listed columns set MaxLength. For any other column the combo keeps
                    ' the limit from its last use; for example, after column 5 set 30, opening it
                    ' on column 8 still allows 30 characters.
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo1.MaxLength = 50
                    Else
                        If LastCol = 5 Then
                            ACombo1.MaxLength = 30
                        Else
                            If LastCol = 9 Then
                                ACombo1.MaxLength = 10
                            End If
                        End If
                    End If
                    ACombo1.Size = .CurrentCell.Size
                    ' The display rectangle is relative to the grid, so adding the grid's Left and
                    ' Top places the editor over the cell in the grid's parent coordinates. Only
                    ' the rectangle's position is used; the editor's size comes from the cell
                    ' itself.
                    ACombo1.Left = DispR.Left + .Left
                    ACombo1.Top = DispR.Top + .Top
                    ACombo1.BackColor = .CurrentCell.Style.BackColor
                    ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            Else
                If A = 2 Then
                    With DG1
                        Dim Strp = .CurrentCell
                        Dim DispR As Rectangle = .GetCellDisplayRectangle(Strp.ColumnIndex, Strp.RowIndex, True)
                        ' Text1 limits are 20 characters for column 2, 50 for columns 3 and 15, 30
                        ' for column 4, and 12 for every other column.
                        If LastCol = 2 Then
                            Text1.MaxLength = 20
                        Else
                            If LastCol = 3 Or LastCol = 15 Then
                                Text1.MaxLength = 50
                            Else
                                If LastCol = 4 Then
                                    Text1.MaxLength = 30
                                Else
                                    Text1.MaxLength = 12
                                End If
                            End If
                        End If
                        Text1.Size = .CurrentCell.Size
                        Text1.Left = DispR.Left + .Left
                        Text1.Top = DispR.Top + .Top
                        Text1.BackColor = .CurrentCell.Style.BackColor
                        Text1.ForeColor = .CurrentCell.Style.ForeColor
                        Text1.Visible = True
                        Text1.Focus()
                    End With
                Else
                    If A = 3 Then
                        With DG1
                            Dim Strp = .CurrentCell
                            Dim DispR As Rectangle = .GetCellDisplayRectangle(Strp.ColumnIndex, Strp.RowIndex, True)
                            TDate.Size = .CurrentCell.Size
                            TDate.Left = DispR.Left + .Left
                            TDate.Top = DispR.Top + .Top
                            TDate.BackColor = .CurrentCell.Style.BackColor
                            TDate.ForeColor = .CurrentCell.Style.ForeColor
                            TDate.Visible = True
                            TDate.Focus()
                        End With
                    End If
                End If
            End If
        Else
            If Index = 2 Then
                LastRow = DG2.CurrentCell.RowIndex
                LastCol = DG2.CurrentCell.ColumnIndex
                If A = 1 Then
                    With DG2
                        Dim Strp = .CurrentCell
                        Dim DispR As Rectangle = .GetCellDisplayRectangle(Strp.ColumnIndex, Strp.RowIndex, True)
                        ' The DG2 combo allows 255 characters in column 4 and 25 in column 6;
                        ' other columns keep the previous limit.
                        If LastCol = 4 Then
                            ACombo2.MaxLength = 255
                        Else
                            If LastCol = 6 Then
                                ACombo2.MaxLength = 25
                            End If
                        End If
                        ACombo2.Size = .CurrentCell.Size
                        ACombo2.Left = DispR.Left + .Left
                        ACombo2.Top = DispR.Top + .Top
                        ACombo2.BackColor = .CurrentCell.Style.BackColor
                        ACombo2.ForeColor = .CurrentCell.Style.ForeColor
                        ACombo2.Visible = True
                        ACombo2.Focus()
                    End With
                Else
                    If A = 2 Then
                        With DG2
                            Dim Strp = .CurrentCell
                            Dim DispR As Rectangle = .GetCellDisplayRectangle(Strp.ColumnIndex, Strp.RowIndex, True)
                            ' Text2 limits are 9 characters for column 2, 50 for column 3, 15 for
                            ' column 5, and 12 for the rest.
                            If LastCol = 2 Then
                                Text2.MaxLength = 9
                            Else
                                If LastCol = 3 Then
                                    Text2.MaxLength = 50
                                Else
                                    If LastCol = 5 Then
                                        Text2.MaxLength = 15
                                    Else
                                        Text2.MaxLength = 12
                                    End If
                                End If
                            End If
                            Text2.Size = .CurrentCell.Size
                            Text2.Left = DispR.Left + .Left
                            Text2.Top = DispR.Top + .Top
                            Text2.BackColor = .CurrentCell.Style.BackColor
                            Text2.ForeColor = .CurrentCell.Style.ForeColor
                            Text2.Visible = True
                            Text2.Focus()
                        End With
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs only when Users_CheckL(1) is set. ttCode and ttName are passed through the form-level
    ''' tCode and tName before FrmAL1 opens modally. Its result goes into the shared i, and a result
    ''' of 6 or 1 copies the account picked on the dialog's current row into the current DG2 row.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True Then
            Dim frm1 As New FrmAL1
            tCode = ttCode
            tName = ttName
            i = frm1.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                ' The Row argument is replaced by the index of DG2's current row.
                Row = DG2.CurrentRow.Index
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Number] = @Number", GSQLConnection)
                    ' The lookup key is column 0 of the dialog grid's current row.
                    Adapt.SelectCommand.Parameters.AddWithValue("@Number", frm1.DG.Item(0, frm1.DG.CurrentRow.Index).Value)
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Number] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Number", frm1.DG.Item(0, frm1.DG.CurrentRow.Index).Value)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' VB converts the NoName string to Boolean for this comparison, so the row is
                    ' filled only when NoName reads as false. Otherwise nothing is written, but DS
                    ' is still cleared and the sums are rerun.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        ' Only an account in another currency fills columns 6 to 8 from ACC_Y; an
                        ' account in the invoice currency empties the currency and rate cells.
                        If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                            If DatabaseType = True Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            ' Columns 6, 7 and 8 take Money, SolM and RMoney from ACC_Y. If no
                            ' ACC_Y row matches, these cells keep their old values.
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            ' Only ACC_Y is emptied here; the DS.Clear below also empties ACC_A.
                            DS.Tables("ACC_Y").Clear()
                        Else
                            DG2.Item(6, Row).Value = "" : DG2.Item(7, Row).Value = ""
                        End If
                    End If
                End If
                DS.Clear()
                ' SumNumbers runs after any accepted dialog result, even when the lookup found
                ' nothing.
                SumNumbers(2, False)
            End If
            ' The dialog is disposed whatever its result was.
            frm1.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when Users_CheckL(11) is set, passing ttCode, ttName and ttGroup through the
    ''' form-level tCode, tName and tGroup. A result of 6 takes every Stock_A row whose [Select] is
    ''' 'X', ordered by Code. A result of 1 looks up each row selected in the dialog grid by Number.
    ''' Items are written starting at DG1's current row, and a new row is inserted after each filled
    ''' row except the last.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True Then
            Dim frm1 As New FrmBL1
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup
            i = frm1.ShowDialog(Me)
            Dim r As DataGridViewRow
            If i = 6 Then
                Dim j As Integer
                'Select All
                Row = DG1.CurrentRow.Index
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", GSQLConnection)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                ' j counts from 1, so the matching row is j - 1. Example: three flagged items
                ' starting at row 4 fill row 4, insert and fill row 5, then insert and fill row 6,
                ' with no row added after the last. If no rows are found, the loop does not run.
                For j = 1 To DS.Tables("Stock_A").Rows.Count
                    ' In VB an empty or Nothing cell compares equal to "", so freshly inserted
                    ' rows also receive Users_Stock. A row that already names a stock keeps it.
                    If DG1.Item(0, Row).Value = "" Then
                        DG1.Item(0, Row).Value = Users_Stock
                    End If
                    DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Group").ToString
                    DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Code").ToString
                    DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NameA").ToString
                    ' DefType is converted from string to Boolean: True selects Type1 and Serial1,
                    ' anything else selects Type2 and Serial2.
                    If DS.Tables("Stock_A").Rows(j - 1).Item("DefType").ToString Then
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type1").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial1").ToString
                    Else
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type2").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial2").ToString
                    End If
                    DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Mensure").ToString
                    DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Color").ToString
                    ' Columns 10 (NH) and 11 (VAT) are copied only when the matching user flag (20
                    ' or 17) is set and NoInv.Text is one of the five listed values; otherwise
                    ' they keep what they held.
                    If Users_Check(20) = True Then
                        If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or _
                            NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات" Then
                            DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NH").ToString
                        End If
                    End If
                    If Users_Check(17) = True Then
                        If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or _
                            NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات" Then
                            DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("VAT").ToString
                        End If
                    End If
                    ' The unit price is computed after column 9 is set, so Get_UPrice receives the
                    ' unit chosen just above, along with the code, SCode, TSale, SolM and SMoney.
                    DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, _
                                DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                    ' Sum_Qty uses the current cell's column. Because CurrentCell is moved onto
                    ' each inserted row, this stays the same column throughout the loop.
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    If j < DS.Tables("Stock_A").Rows.Count Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        ' Moving CurrentCell keeps DG1.CurrentCell pointing into the row that is
                        ' being filled next.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the form repaint and stay responsive between items.
                    Application.DoEvents()
                Next
                DS.Clear()
            Else
                If i = 1 Then
                    ' The shared i is reused to count processed selections, and is compared with
                    ' SelectedRows.Count to skip the insert after the last one.
                    i = 0
                    Row = DG1.CurrentRow.Index
                    For Each r In frm1.DG.SelectedRows
                        If DatabaseType = True Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = @Number", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Number", frm1.DG.Item(0, r.Index).Value)
                            Adapt.Fill(DS, "Stock_A")
                            ' The count rises even when the lookup returns no row. Example: with
                            ' three selections and the second not found, the first fills Row and
                            ' inserts Row+1, the second writes nothing, and the third fills Row+1
                            ' with no insert because i is 3.
                            i = i + 1
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Number", frm1.DG.Item(0, r.Index).Value)
                            AAdapt.Fill(DS, "Stock_A")
                            i = i + 1
                        End If
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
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
                            If Users_Check(20) = True Then
                                If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or _
                                    NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات" Then
                                    DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                                End If
                            End If
                            If Users_Check(17) = True Then
                                If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or _
                                    NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات" Then
                                    DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                                End If
                            End If
                            DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, _
                                DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                            Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                            If i < frm1.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If
                            Application.DoEvents()
                        End If
                        ' Clearing DS on every pass makes Rows(0) always the item just fetched.
                        DS.Clear()
                    Next
                End If
            End If
            ' The dialog is disposed whatever its result was.
            frm1.Dispose()
        End If
    End Sub
End Class
