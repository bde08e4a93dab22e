' Edits cells of the DG1 grid through two floating editors. Activation_Item lays ACombo1 or Text1
' over the current cell, records LastRow and LastCol, and sets bDoNotEdit. PSetCellValue later
' writes the editor's text back: it handles quantity and price columns itself and sends every
' other column to Check_Wafa, then hides the editor and clears bDoNotEdit. Check_Wafa looks the
' text up in stock tables and fills the row through Read_From_Stock_A, or calls Activation_FrmBL1
' to open a picker when a lookup has no single match. Lookups share DS and clear it after each
' use.
Imports System.Data.OleDb
Imports ADODB
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses a lookup by column and by whether column 2 already holds a code, and fills that row
    ''' of DG1 from the result.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' A runtime error in any branch moves on to the next statement instead of leaving the
        ' method.
        On Error Resume Next
        With DG1

            ' Column 0 keeps the text only if Stock_V has that exact name, so an unknown name
            ' leaves the cell unchanged. Column 10 is recomputed only while it is visible, and
            ' column 19 always receives the balance.
            If Col = 0 And TextValue <> "" Then
                ' Single quotes are doubled so the text stays one SQL string literal, so O'Neil is
                ' sent as O''Neil.
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                    If .Columns.Item(10).Visible Then .Item(10, Row).Value = Read_Discount(CStr(.Item(0, Row).Value), CStr(.Item(2, Row).Value), SDate.Value, Val(.Item(10, Row).Value))
                    .Item(19, Row).Value = Read_Balance(CStr(.Item(2, Row).Value), CStr(.Item(0, Row).Value), CStr(.Item(9, Row).Value), 0)
                End If
                ' Empties DS so the next lookup's row count sees only its own rows.
                DS.Clear()

            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' With no code in column 2, column 1 accepts only a name found in Stock_W.
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue
                DS.Clear()

            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                ' Once the row has a code, the typed text is ignored and column 1 takes SGroup
                ' from the StockAB row for that code.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                DS.Clear()

            ElseIf Col = 2 And TextValue <> "" Then
                ' This is a partial match, so typing 12 also matches A12B. Only exactly one hit
                ' fills the row. Zero or several hits open the picker with the text as the code
                ' and column 1 as the group.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.Vat, "", -1, SDate.Value, 0, 0, UUID)
                    Label0_1_Update(.CurrentRow.Index)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1(1, TextValue, "", .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()

            ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                ' Matches in the same way on NameA or NameE. This branch is skipped when column 1
                ' holds "*".
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.Vat, "", -1, SDate.Value, 0, 0, UUID)
                    Label0_1_Update(.CurrentRow.Index)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1(1, "", TextValue, CStr(.Item(1, Row).Value), Row, 0)
                End If
                DS.Clear()

            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' Exact match on Serial1, Serial2 or NoTKE. Unlike columns 2 and 3, several hits
                ' still fill the row, and the typed text is passed on to Read_From_Stock_A.
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "' Or [NoTKE] = '" & Replace(TextValue, "'", "''") & "')" & SSP(1), "StockAB", DS)

                ' Only when no serial matched does it try a Stock_C colour with NumCode 0 and an
                ' empty Mensure, then reload StockAB by that entry's code.
                If DS.Tables("StockAB").Rows.Count = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count > 0 Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                    End If
                End If


                ' If Stock_C also finds nothing, StockAB still holds the empty first result, so
                ' the picker opens with no code or name.
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.Vat, TextValue, -1, SDate.Value, 0, 0, UUID)
                    Label0_1_Update(.CurrentRow.Index)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1(1, "", "", CStr(.Item(1, Row).Value), Row, 0)
                End If
                DS.Clear()

            ElseIf Col = 7 And TextValue <> "" And .Item(2, Row).Value = "" And Users_Check(11) Then
                ' Needs an empty code and Users_Check(11). Exactly one Stock_G match fills the
                ' row; otherwise nothing is written, not even the text.
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_G", DS)
                If DS.Tables("Stock_G").Rows.Count = 1 Then
                    Read_From_Stock_G(DG1, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.Vat, SDate.Value, 0, 0, UUID)
                    Label0_1_Update(.CurrentRow.Index)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()

            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                ' Reloads the item by the row's code and hands the typed text to
                ' Type_Update_From_Stock_A.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Type_Update_From_Stock_A(DG1, Row, DS, SCode, SolM, SMoney, TSale.Text, TextValue, 0, 0, UUID)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()

            ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
                ' Clearing column 9 on a row that has a code leaves the old value in place.
                Exit Sub

            ElseIf Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                .Item(Col, Row).Value = TextValue.Trim
                ' Computes a quantity from text like 3*4: Val stops at the asterisk and gives 3,
                ' the part after it gives 4, so column 8 becomes 12, rounded to Users_Digits. This
                ' runs only while column 8 is zero.
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Sum_Qty(Col, Row)

            ElseIf (Col = 17 Or Col = 18) And TextValue <> "" Then
                ' Stores dates as yyyy/MM/dd. Text that CDate cannot parse raises an error, which
                ' is skipped, so the cell keeps its old value.
                .Item(Col, Row).Value = Format(CDate(TextValue), "yyyy/MM/dd")

            Else
                ' Any other case, including empty text in a lookup column, stores the trimmed text
                ' as is.
                .Item(Col, Row).Value = TextValue.Trim

            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns True when the quantity in the row must be rejected. It shows the message itself, and
    ''' the caller restores the value.
    ''' </summary>
    Private Function Check_Qty(ByVal Col As Integer, ByVal Row As Integer) As Boolean
        On Error Resume Next
        Check_Qty = False
        If CodeInv = 7 Then
            ' For CodeInv 7, column 8 may not exceed the balance in column 19 that Check_Wafa
            ' filled, unless Users_CheckL(0) is set.
            If Val(DG1.Item(8, Row).Value) > Val(DG1.Item(19, Row).Value) And Not Users_CheckL(0) Then
                MsgBox(LMessage(147), MsgBoxStyle.Exclamation, STitle)
                Check_Qty = True
            End If
        ElseIf CodeInv = 8 Then
            ' For CodeInv 8, only the first OldDG row with the same code is compared, because Exit
            ' For runs whether or not the limit was exceeded.
            For i As Integer = 0 To (OldDG.RowCount - 1)
                If DG1.Item(2, Row).Value = OldDG.Item(2, i).Value And Not Users_CheckL(0) Then
                    If Val(DG1.Item(Col, Row).Value) > Val(OldDG.Item(Col, i).Value) Then
                        MsgBox(LMessage(155), MsgBoxStyle.Exclamation, STitle)
                        Check_Qty = True
                        ' Puts the earlier quantity into Text1 so PSetCellValue can write it back.
                        Text1.Text = OldDG.Item(Col, i).Value
                    End If
                    Exit For
                End If
            Next i
        End If
    End Function

    ''' <summary>
    ''' Commits whichever editor is visible into cell (Col, Row). It must follow Activation_Item,
    ''' which showed the editor and set bDoNotEdit.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If Text1.Visible Then
                ' And binds tighter than Or: with Users_Check(11) only column 8 takes this path,
                ' otherwise columns 7, 8 and 24 do.
                If Col = 8 And Users_Check(11) Or (Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11) Then
                    ' Keeps the value before the edit so a rejected quantity can be restored.
                    Dim Qty As Double = Val(.Item(Col, Row).Value)

                    ' A negative entry is refused unless POS_Rec.Check(24) or Users_CheckL(0) is
                    ' set, and Text1 falls back to the current cell value.
                    If Not POS_Rec.Check(24) And Val(Text1.Text) < 0 And Not Users_CheckL(0) Then
                        MsgBox(LMessage(156), MsgBoxStyle.Exclamation, STitle)
                        Text1.Text = Val(DG1.Item(Col, Row).Value)
                    End If
                    ' Users_Check(32) forces the entry to be positive, so -5 becomes 5.
                    If Users_Check(32) Then Text1.Text = Math.Abs(Val(Text1.Text))

                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)


                    ' Rows marked X in column 23 skip the CodeInv 7 limit. On failure the saved
                    ' Qty returns and the totals are summed again.
                    If Not POS_Rec.Check(15) And CodeInv = 7 And .Item(23, Row).Value <> "X" Then
                        If Check_Qty(Col, Row) Then .Item(Col, Row).Value = Qty : Sum_Qty(Col, Row)
                    ElseIf POS_Rec.Check(23) And CodeInv = 8 Then
                        ' Text1 now holds the OldDG quantity that Check_Qty set, so that quantity
                        ' replaces the entry.
                        If Check_Qty(Col, Row) Then .Item(Col, Row).Value = Val(Text1.Text) : Sum_Qty(Col, Row)
                    End If

                ElseIf Col >= 10 And Col <= 15 Then
                    If Users_Check(32) Then Text1.Text = Math.Abs(Val(Text1.Text))

                    ' Columns 10 to 15 take the plain number, then totals are recomputed before
                    ' the price check below.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)

                    ' Enforces a minimum price for columns 10, 11 and 15 on CodeInv 7 rows that
                    ' have a code and are not marked G. If Get_UPrice gives 5 and column 11 holds
                    ' 4, the message shows and column 11 becomes 5.
                    If Not POS_Rec.Check(17) And .Item(2, Row).Value <> "" And (Col = 10 Or Col = 11 Or Col = 15) And CodeInv = 7 And Not Users_CheckL(0) And .Item(23, Row).Value <> "G" Then
                        Text1.Text = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, UnitPrice1(POS_Rec.MethodOfPrice3 + 1), SolM, SMoney, True, UUID)
                        If Val(.Item(11, Row).Value) < Val(Text1.Text) Then MsgBox(LMessage(148), MsgBoxStyle.Exclamation, STitle) : .Item(11, Row).Value = Text1.Text : Sum_Qty(11, Row)
                        ' Restores Text1 to the edited cell's value after Text1 was used to hold
                        ' the floor price.
                        Text1.Text = .Item(Col, Row).Value
                    End If

                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False

            ElseIf ACombo1.Visible Then
                ' Combo edits always go through the lookups in Check_Wafa.
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        ' Cleared even when neither editor was visible.
        bDoNotEdit = False
    End Sub

    ''' <summary>
    ''' A = 1 shows ACombo1 and A = 2 shows Text1, each sized and coloured like the current cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim Rectangle As Rectangle
        ' Stays True until PSetCellValue commits the edit.
        bDoNotEdit = True
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG1.CurrentCell
                Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            ' Columns not listed keep the combo's previous MaxLength.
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
            ACombo1.Size() = DG1.CurrentCell.Size()
            ' Measures from the grid's right edge. With a grid 800 wide and a cell at Left 100 and
            ' Width 80, the editor sits at 620 plus DG1.Left.
            ACombo1.Left = (DG1.Width() - Rectangle.Width() - Rectangle.Left()) + DG1.Left()
            ACombo1.Top = Rectangle.Top() + DG1.Top()
            ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
            ACombo1.Visible() = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            With DG1.CurrentCell
                Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            ' Column 2 codes get 20 characters, and any column not listed gets 12.
            If LastCol = 2 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 16 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Or LastCol = 7 Then
                Text1.MaxLength = 30
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size() = DG1.CurrentCell.Size()
            Text1.Left = (DG1.Width() - Rectangle.Width() - Rectangle.Left()) + DG1.Left()
            Text1.Top = Rectangle.Top() + DG1.Top()
            Text1.BackColor = DG1.CurrentCell.Style.BackColor
            Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
            Text1.Visible() = True
            Text1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Opens a picker only when Users_CheckL(11) is set and OpenHistory is False. Index 1 uses
    ''' FrmBLA1, and any other index uses FrmBLA2.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal Index As Integer, ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer, ByVal Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) And Not OpenHistory Then
            If Index = 1 Then
                Dim FrmBLA1 As New FrmBLA1
                ' Passes the search text to the dialog through the shared fields tCode, tName and
                ' tGroup.
                tCode = ttCode : tName = ttName : FrmBLA1.Tag = Tag
                tGroup = ttGroup : i = FrmBLA1.ShowDialog(Me)
                ' Result 6, which is DialogResult.Yes, loads every StockAB row marked SSelect = X
                ' in code order. Three such items fill the current row and insert two rows below
                ' it.
                If i = 6 Then ' Add 
                    Row = DG1.CurrentRow.Index
                    Dim StockDS As New DataSet
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                    For i As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                        Read_From_Stock_A(DG1, CodeInv, Row, StockDS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.Vat, "", -1, SDate.Value, 0, i, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        Label0_1_Update(DG1.CurrentRow.Index)
                        ' Inserts a row only between items, so no blank row is left after the last
                        ' one.
                        If i < StockDS.Tables("StockAB").Rows.Count - 1 Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        ' Lets the grid repaint while many rows are added.
                        Application.DoEvents()
                    Next i
                    DS.Clear()
                    Add_To_DG0()
                ElseIf i = 1 Then
                    ' Result 1, which is DialogResult.OK, reuses i to count selected rows. A
                    ' selection whose UUID is no longer in StockAB is skipped but still counted.
                    i = 0
                    Row = DG1.CurrentRow.Index
                    For Each DGRow As DataGridViewRow In FrmBLA1.DG.SelectedRows
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(CStr(FrmBLA1.DG.Item(0, DGRow.Index).Value), "'", "''") & "'", "StockAB", DS)
                        i += 1
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            Read_From_Stock_A(DG1, CodeInv, Row, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.Vat, "", -1, SDate.Value, 0, 0, UUID)
                            Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                            Label0_1_Update(DG1.CurrentRow.Index)
                            If i < FrmBLA1.DG.SelectedRows.Count Then
                                Row += 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If
                            Application.DoEvents()
                        End If
                        DS.Clear()
                    Next
                    Add_To_DG0()
                End If
                FrmBLA1.Dispose()
            Else
                Dim FrmBLA2 As New FrmBLA2
                FrmBLA2.Tag = TSale.Text
                ' FrmBLA2 receives TSale.Text in its Tag, and each selected UUID is added through
                ' Add_To_DG1 with Is_Scale off.
                i = FrmBLA2.ShowDialog(Me) : If i = 1 Then
                    For Each DGRow As DataGridViewRow In FrmBLA2.DG.SelectedRows
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(CStr(FrmBLA2.DG.Item(0, DGRow.Index).Value), "'", "''") & "'", "StockAB", DS)
                        Is_Scale = False
                        Add_To_DG1("StockAB", -1)
                    Next
                End If
                FrmBLA2.Dispose()
            End If
        End If
    End Sub

End Class
