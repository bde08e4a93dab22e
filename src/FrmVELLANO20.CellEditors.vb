' Turns text typed into in-place editors over the DG1 grid into stock lookups and cell values.
' Activation_Item sets bDoNotEdit, records LastRow and LastCol, and lays ACombo1 (A = 1) or Text1
' (A = 2) over the current cell. PSetCellValue later reads whichever editor is visible, writes
' numeric columns directly and sends the rest to Check_Wafa, then hides the editor and clears
' bDoNotEdit. Check_Wafa queries stock tables by name, code or serial and loads a single match
' into the row, otherwise opening Activation_FrmBL1's picker dialogs. All lookups share the
' form-level DS, which each branch clears after use so that later Rows.Count tests see no stale
' rows.
Partial Public Class FrmVELLANO20
    Inherits Form

    ''' <summary>
    ''' Applies TextValue to cell (Col, Row) by column. Name, group, code and serial columns are
    ''' validated against the database and can fill the whole row. Other columns are stored as
    ''' typed, trimmed.
    ''' </summary>
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)
        ' A failing statement is skipped and the next one runs, so an unparsable date in column 17
        ' leaves the cell's old value in place.
        On Error Resume Next
        With DG1
            ' TextValue = "" = False parses as (TextValue = "") = False, which means the text is
            ' not empty.
            If (Col = 0) And TextValue = "" = False Then
                ' Single quotes are doubled so the text stays inside the SQL literal; for example
                ' a'b becomes a''b.
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                ' With no matching name, the typed text is dropped and the cell keeps its previous
                ' value.
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                    If .Columns(10).Visible Then
                        ' The discount is recalculated only while column 10 is shown, and the
                        ' current column 10 value is passed in as the last argument.
                        .Item(10, Row).Value = Read_Discount(CStr(.Item(0, Row).Value), CStr(.Item(2, Row).Value), SDate.Value, Val(.Item(10, Row).Value))
                    End If
                    .Item(19, Row).Value = Read_Balance(CStr(.Item(2, Row).Value), CStr(.Item(0, Row).Value), CStr(.Item(9, Row).Value), 0)
                End If
                DS.Clear()
            ElseIf (Col = 1) And TextValue = "" = False And .Item(2, Row).Value = "" Then
                ' With no code in column 2, the typed group must exist by name in Stock_W before
                ' it is stored.
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf (Col = 1) And TextValue = "" = False And .Item(2, Row).Value <> "" Then
                ' Once the row has a code, the typed text is ignored and column 1 takes the item's
                ' SGroup from StockAB.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                DS.Clear()
            ElseIf (Col = 2) And TextValue = "" = False Then
                ' This is a substring match on Code. Exactly one hit loads the row directly; zero
                ' or several hits open the picker seeded with the text as a code.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, "", -1, SDate.Value, 0, 0, UUID)
                    Label0_1_Update(DG1.CurrentRow.Index)
                    Sum_Qty(Col, Row)
                Else
                    ' DS is emptied first because the picker's OK path reads into DS and tests its
                    ' Rows.Count.
                    DS.Clear()
                    Activation_FrmBL1(1, TextValue, "", CStr(.Item(1, Row).Value), Row, 0)
                End If
                DS.Clear()
            ElseIf (Col = 3) And TextValue = "" = False And .Item(1, Row).Value <> "*" Then
                ' Searches both NameA and NameE. The branch is skipped when column 1 holds "*".
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, "", -1, SDate.Value, 0, 0, UUID)
                    Label0_1_Update(DG1.CurrentRow.Index)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1(1, "", TextValue, CStr(.Item(1, Row).Value), Row, 0)
                End If
                DS.Clear()
            ElseIf (Col = 4) And TextValue = "" = False And .Item(2, Row).Value = "" Then
                ' Exact match on Serial1, Serial2 or NoTKE. If none matches, Stock_C is tried by
                ' Color, limited to rows with NumCode 0 and an empty Mensure, and its Code is then
                ' reloaded from StockAB.
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "' Or [NoTKE] = '" & Replace(TextValue, "'", "''") & "')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count > 0 Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                    End If
                End If
                ' Unlike the code and name searches, any number of hits loads the first row, and
                ' the typed serial is passed on to Read_From_Stock_A.
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, TextValue, -1, SDate.Value, 0, 0, UUID)
                    Label0_1_Update(DG1.CurrentRow.Index)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1(1, "", "", CStr(.Item(1, Row).Value), Row, 0)
                End If
                DS.Clear()
            ElseIf (Col = 7) And TextValue = "" = False And .Item(2, Row).Value = "" And Users_Check(11) Then
                ' Substring search in Stock_G. It runs only when Users_Check(11) is set and the
                ' row has no code yet, and only a single hit is loaded.
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_G", DS)
                If DS.Tables("Stock_G").Rows.Count = 1 Then
                    Read_From_Stock_G(DG1, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, SDate.Value, 0, 0, UUID)
                    Label0_1_Update(DG1.CurrentRow.Index)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf (Col = 9) And TextValue = "" = False And .Item(2, Row).Value <> "" Then
                ' Changes column 9 of a coded row through Type_Update_From_Stock_A. An empty
                ' column 9 text on a coded row falls into the empty branch below and leaves the
                ' cell unchanged.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Type_Update_From_Stock_A(DG1, Row, DS, SCode, SolM, SMoney, TSale.Text, TextValue, 0, 0, UUID)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf (Col = 9) And TextValue = "" And .Item(2, Row).Value <> "" Then
            ElseIf (Col = 16) And TextValue = "" = False And Not TextValue.IndexOf("*") = -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                ' Column 16 accepts "a*b" only while the quantity in column 8 is zero, and then
                ' writes the product into column 8.
                .Item(Col, Row).Value = TextValue.Trim
                ' Example: "3*4". Val reads the leading number 3, Remove drops everything through
                ' "*" to leave "4", so column 8 becomes 12, rounded to Users_Digits places.
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Sum_Qty(Col, Row)
            Else
                If (Col = 17 Or Col = 18) And TextValue = "" = False Then
                    ' Columns 17 and 18 are parsed with CDate and stored as dd/MM/yyyy text.
                    .Item(Col, Row).Value = Format(CDate(TextValue), "dd/MM/yyyy")
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns True when the quantity just written breaks a limit, so the caller can undo or cap
    ''' it. Users_CheckL(0) bypasses both checks.
    ''' </summary>
    Private Function Check_Qty(Col As Integer, Row As Integer) As Boolean
        On Error Resume Next
        Check_Qty = False
        If CodeInv = 7 Then
            ' For CodeInv 7, the quantity in column 8 may not exceed column 19, which Check_Wafa
            ' fills from Read_Balance. Col is not used here.
            If Val(DG1.Item(8, Row).Value) > Val(DG1.Item(19, Row).Value) And Users_CheckL(0) = False Then
                MsgBox(LMessage(147), MsgBoxStyle.Exclamation, STitle)
                Check_Qty = True
            End If
        ElseIf CodeInv = 8 Then
            ' For CodeInv 8, the row is matched to OldDG by the code in column 2. Only the first
            ' matching row is compared, and the loop then exits.
            For i As Integer = 0 To OldDG.RowCount - 1
                If DG1.Item(2, Row).Value = OldDG.Item(2, i).Value And Users_CheckL(0) = False Then
                    If Val(DG1.Item(Col, Row).Value) > Val(OldDG.Item(Col, i).Value) Then
                        MsgBox(LMessage(155), MsgBoxStyle.Exclamation, STitle)
                        Check_Qty = True
                        ' Text1 receives the original value, which PSetCellValue then writes back.
                        ' Example: OldDG holds 5 and 7 is entered, so the cell ends up at 5.
                        Text1.Text = CStr(OldDG.Item(Col, i).Value)
                    End If
                    Exit For
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Commits the visible editor into cell (Col, Row). It is called after Activation_Item and
    ''' resets bDoNotEdit when done.
    ''' </summary>
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG1
            If Text1.Visible Then
                ' And binds tighter than Or, so column 8 is always numeric here. Columns 7 and 24
                ' are numeric only when Users_Check(11) is False; otherwise column 7 goes to
                ' Check_Wafa's serial lookup.
                If Col = 8 And Users_Check(11) = True Or (Col = 7 Or Col = 8 Or Col = 24) And Users_Check(11) = False Then
                    ' Keeps the previous value so a rejected CodeInv 7 quantity can be restored.
                    Dim A As Double = Val(.Item(Col, Row).Value)
                    ' Negative entries are refused unless POS_Rec.Check(24) or Users_CheckL(0)
                    ' allows them, and the editor text is reset to the cell's current value.
                    If POS_Rec.Check(24) = False And Val(Text1.Text) < 0 And Users_CheckL(0) = False Then
                        MsgBox(LMessage(156), MsgBoxStyle.Exclamation, STitle)
                        Text1.Text = CStr(Val(DG1.Item(Col, Row).Value))
                    End If
                    ' Users_Check(32) forces the absolute value; for example -3 becomes 3.
                    If Users_Check(32) = True Then Text1.Text = CStr(Math.Abs(Val(Text1.Text)))
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' CodeInv 7 rows are checked unless POS_Rec.Check(15) is set or column 23 is
                    ' "X". On failure the cell goes back to A and Sum_Qty runs again.
                    If POS_Rec.Check(15) = False And CodeInv = 7 And .Item(23, Row).Value <> "X" Then
                        If Check_Qty(Col, Row) Then
                            .Item(Col, Row).Value = A
                            Sum_Qty(Col, Row)
                        End If
                    ElseIf POS_Rec.Check(23) = True And CodeInv = 8 Then
                        ' For CodeInv 8, Check_Qty has already put the original quantity into
                        ' Text1, so a failing entry is capped at that value rather than reverted.
                        If Check_Qty(Col, Row) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            Sum_Qty(Col, Row)
                        End If
                    End If
                ElseIf (Col >= 10) And (Col <= 15) Then
                    ' Columns 10 through 15 are stored as plain numbers, with the same
                    ' absolute-value option.
                    If Users_Check(32) = True Then Text1.Text = CStr(Math.Abs(Val(Text1.Text)))
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' For columns 10, 11 and 15 of a coded CodeInv 7 row, column 11 may not fall
                    ' below the price from Get_UPrice. The check is skipped when POS_Rec.Check(17)
                    ' is set, for privileged users, or when column 23 is "G".
                    If POS_Rec.Check(17) = False And .Item(2, Row).Value <> "" And (Col = 10 Or Col = 11 Or Col = 15) And CodeInv = 7 And Users_CheckL(0) = False And .Item(23, Row).Value <> "G" Then
                        ' Text1 serves as scratch space for the price, using the price level
                        ' POS_Rec.MethodOfPrice3 + 1.
                        Text1.Text = CStr(Get_UPrice(CStr(.Item(2, Row).Value), SCode, CStr(.Item(9, Row).Value), UnitPrice1(POS_Rec.MethodOfPrice3 + 1), SolM, SMoney, True, UUID))
                        If Val(.Item(11, Row).Value) < Val(Text1.Text) Then
                            MsgBox(LMessage(148), MsgBoxStyle.Exclamation, STitle)
                            ' A lower entry is raised to that price and the totals are rerun for
                            ' column 11.
                            .Item(11, Row).Value = Text1.Text
                            Sum_Qty(11, Row)
                        End If
                        ' Restores Text1 to the edited cell's value after the scratch use.
                        Text1.Text = CStr(.Item(Col, Row).Value)
                    End If
                Else
                    ' Every other column is validated through Check_Wafa.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible Then
                ' The combo's text goes through the same lookups as the text box.
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        ' Cleared whichever editor was active, so the grid accepts the next edit.
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' Opens an in-place editor over DG1's current cell: ACombo1 for A = 1 or Text1 for A = 2. Any
    ''' other value only records the cell and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        ' PSetCellValue is later called with the recorded LastCol and LastRow.
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG1.CurrentCell
                Dim CellRectangle As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Columns not listed here keep whatever MaxLength the combo had from its previous
                ' use.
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
                ACombo1.Size = DG1.CurrentCell.Size
                ' The cell rectangle is relative to the grid. Adding DG1.Left and DG1.Top gives
                ' coordinates in the grid's container, so the editor lines up only when it shares
                ' that parent.
                ACombo1.Left = CellRectangle.Left + DG1.Left
                ACombo1.Top = CellRectangle.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG1.CurrentCell
                Dim CellRectangle As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 16 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Or LastCol = 7 Then
                    Text1.MaxLength = 30
                Else
                    ' Every other column is limited to 12 characters.
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG1.CurrentCell.Size
                Text1.Left = CellRectangle.Left + DG1.Left
                Text1.Top = CellRectangle.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens a stock picker and loads the chosen items into DG1 starting at the current row. Index
    ''' 1 uses FrmBLE1 seeded with code, name and group; any other Index uses FrmBLE2 and
    ''' Add_To_DG1.
    ''' </summary>
    Private Sub Activation_FrmBL1(Index As Integer, ttCode As String, ttName As String, ttGroup As String, Row As Integer, Tag As Integer)
        On Error Resume Next
        ' Nothing opens unless Users_CheckL(11) is set and OpenHistory is False.
        If Users_CheckL(11) = True And OpenHistory = False Then
            If Index = 1 Then
                Dim FrmBLE1 As New FrmBLE1
                ' The seed texts reach the dialog through the form-level fields tCode, tName and
                ' tGroup.
                tCode = ttCode : tName = ttName : FrmBLE1.Tag = Tag : tGroup = ttGroup
                ' The DialogResult is cast to Integer: 6 is Yes and 1 is OK.
                i = CInt(FrmBLE1.ShowDialog(Me))
                If i = 6 Then
                    ' The Row argument is replaced by the grid's current row.
                    Row = DG1.CurrentRow.Index
                    Dim StockDS As New DataSet
                    ' Yes loads every item flagged SSelect = 'X', ordered by Code, into a separate
                    ' StockDS. I1 tells Read_From_Stock_A which of those rows to read.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                    For I1 As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                        Read_From_Stock_A(DG1, CodeInv, Row, StockDS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, "", -1, SDate.Value, 0, I1, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        Label0_1_Update(DG1.CurrentRow.Index)
                        ' A row is inserted after every item but the last.
                        If I1 < StockDS.Tables("StockAB").Rows.Count - 1 Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            ' Moving CurrentCell makes Label0_1_Update and the next Sum_Qty use
                            ' the new row.
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        ' Lets the form repaint while many items are loaded.
                        Application.DoEvents()
                    Next
                    DS.Clear() : Add_To_DG0()
                ElseIf i = 1 Then
                    ' i is reused to count processed selections; comparing it with
                    ' SelectedRows.Count keeps a blank row from being inserted after the last
                    ' item.
                    i = 0
                    Row = DG1.CurrentRow.Index
                    For Each DR As DataGridViewRow In FrmBLE1.DG.SelectedRows
                        ' Column 0 of the picker grid holds the item's UUID, which is used to
                        ' fetch the full StockAB row.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(CStr(FrmBLE1.DG.Item(0, DR.Index).Value), "'", "''") & "'", "StockAB", DS)
                        i += 1
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            Read_From_Stock_A(DG1, CodeInv, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, "", -1, SDate.Value, 0, 0, UUID)
                            Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                            Label0_1_Update(DG1.CurrentRow.Index)
                            If i < FrmBLE1.DG.SelectedRows.Count Then
                                Row += 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If
                            Application.DoEvents()
                        End If
                        DS.Clear()
                    Next : Add_To_DG0()
                End If
                FrmBLE1.Dispose()
            Else
                Dim FrmBLE2 As New FrmBLE2
                ' FrmBLE2 receives TSale.Text through its Tag.
                FrmBLE2.Tag = TSale.Text
                i = CInt(FrmBLE2.ShowDialog(Me))
                If i = 1 Then
                    For Each DR As DataGridViewRow In FrmBLE2.DG.SelectedRows
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(CStr(FrmBLE2.DG.Item(0, DR.Index).Value), "'", "''") & "'", "StockAB", DS)
                        ' Each selected item is appended through Add_To_DG1 with Is_Scale reset to
                        ' False.
                        Is_Scale = False : Add_To_DG1("StockAB", -1)
                    Next
                End If
                FrmBLE2.Dispose()
            End If
        End If
    End Sub
End Class
