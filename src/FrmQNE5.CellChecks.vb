' Handles in-place editing of the grid DG. A key in a cell (pEditGrid) loads an editor and places
' it over the cell (Activation_Item); committing the editor sends its text through PSetCellValue
' into Check_Wafa. Column 0 picks a type whose parallel lists fill columns 5 and 7 and a table
' flag in column 8. Column 1 takes a number that is looked up in Stock_F or Stock_L, and
' Activation_FrmSL1 resolves it through a picker dialog when the lookup does not return exactly
' one row. bDoNotEdit is set while an editor is open and cleared on commit; every method runs
' under On Error Resume Next, so a failing statement is skipped and the rest still runs.
Partial Public Class FrmQNE5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits an editor's text into cell (Col, Row). Columns 0 and 1 get validation and lookups;
    ''' any other column just stores the trimmed text.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' An unknown type clears the whole row.
            If Col = 0 And ACombo1.FindString(TextValue) = -1 Then
                .Item(0, Row).Value = "" : .Item(1, Row).Value = "" : .Item(2, Row).Value = "" : .Item(3, Row).Value = ""
                .Item(4, Row).Value = "" : .Item(5, Row).Value = "" : .Item(6, Row).Value = ""
                .Item(7, Row).Value = "" : .Item(8, Row).Value = "" : .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
            ElseIf Col = 0 And ACombo1.FindString(TextValue) > -1 Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                ' Example: with items Sales before Sale, typing Sale gets Sale from the exact
                ' match, while typing Sal falls back to the first prefix hit, Sales.
                If k = -1 Then k = ACombo1.FindString(TextValue)
                ' Replaces a typed prefix with the list's own spelling, so column 0 holds a full
                ' list item.
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Changing the type blanks columns 1 and 6, because a number found under the old
                ' type no longer belongs to the row.
                If .Item(0, Row).Value <> TextValue Then .Item(1, Row).Value = "" : .Item(6, Row).Value = ""
                .Item(0, Row).Value = TextValue
                ACombo1.SelectedIndex = k
                ' ArNoInv and LCodeInv are read at the combo's index, so both lists must line up
                ' item for item with ACombo1. Column 7 becomes the NoInv used in the column-1
                ' lookup, and column 5 becomes the code that picks the dialog in
                ' Activation_FrmSL1.
                .Item(7, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(5, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                ' Column 8 picks the lookup table: 2 means Stock_L and 0 means Stock_F. Example:
                ' code 52 gives 2 and code 44 gives 1, which matches neither lookup case below, so
                ' a number typed for it runs no query.
                Select Case Val(.Item(5, Row).Value)
                    Case 51, 52 : .Item(8, Row).Value = 2
                    Case 44, 45 : .Item(8, Row).Value = 1
                    Case Else : .Item(8, Row).Value = 0
                End Select
            ElseIf Col = 1 And .Item(0, Row).Value = "" Then
                .Item(1, Row).Value = "" : .Item(2, Row).Value = "" : .Item(3, Row).Value = ""
                .Item(4, Row).Value = "" : .Item(5, Row).Value = "" : .Item(6, Row).Value = ""
                .Item(7, Row).Value = "" : .Item(8, Row).Value = "" : .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
            ElseIf Col = 1 And .Item(0, Row).Value <> "" And TextValue <> "" Then
                ' Column 9 names the database a row came from. Its value is saved before the
                ' lookup so the connection can be set back to DataName afterwards.
                Dim RowData As String = Convert.ToString(.Item(9, Row).Value)
                ' When the row came from another database, Check_DatabaseName is called with that
                ' name before querying.
                If .Item(9, Row).Value <> DataName And .Item(9, Row).Value <> "" Then Check_DatabaseName(.Item(9, Row).Value, True)
                Select Case Val(.Item(8, Row).Value)
                    Case 0
                        ' Matches any stock number that contains the typed text, limited to the
                        ' row's NoInv and the document code in Code1; quotes are doubled so the
                        ' literals stay intact. Exactly one hit fills the row directly, while zero
                        ' or several hits open the picker instead.
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & TextValue.Replace("'", "''") & "%' And [NoInv] = '" & Convert.ToString(.Item(7, Row).Value).Replace("'", "''") & "' And [Co" & "de] = '" & Code1.Text.Replace("'", "''") & "'", "Stock_F", DS)
                        If DS.Tables("Stock_F").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                            Call SumNumbers()
                        Else : DS.Clear() : Call Activation_FrmSL1(TextValue, Row)
                        End If : DS.Clear()
                    ' Same lookup against Stock_L, used for type codes 51 and 52.
                    Case 2
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & TextValue.Replace("'", "''") & "%' And [NoInv] = '" & Convert.ToString(.Item(7, Row).Value).Replace("'", "''") & "' And [Co" & "de] = '" & Code1.Text.Replace("'", "''") & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 1)
                            Call SumNumbers()
                        Else : DS.Clear() : Call Activation_FrmSL1(TextValue, Row)
                        End If : DS.Clear()
                End Select
                ' Uses the saved RowData rather than column 9, which the picker may have
                ' rewritten.
                If RowData <> DataName And RowData <> "" Then
                    GeneralConnection(DataName, False)
                End If
            Else : .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever editor is visible, checking Text1 before ACombo1, then hides it.
    ''' bDoNotEdit is reset here after Activation_Item set it.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 3 Then
                    ' Column 3 may not exceed column 10. Example: typing 12 when column 10 holds 8
                    ' shows message 131 and stores 8, while typing 5 stores 5; non-numeric text
                    ' becomes 0 through Val.
                    If Val(Text1.Text) <= Val(.Item(10, Row).Value) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                    Else
                        MsgBox(LMessage(131), MsgBoxStyle.Exclamation, STitle)
                        .Item(Col, Row).Value = Val(.Item(10, Row).Value)
                    End If
                    Call SumNumbers()
                Else
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If : Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Records the current cell in LastRow and LastCol and lays an editor over it: A = 1 uses
    ''' ACombo1 and A = 2 uses Text1. Any other value only sets bDoNotEdit and the last cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim C As DataGridViewCell = DG.CurrentCell
            Dim R As Rectangle = DG.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
            ' MaxLength is set only for columns 0 and 4; a combo opened on any other column keeps
            ' the last length set.
            If LastCol = 0 Then
                ACombo1.MaxLength = 15
            ElseIf LastCol = 4 Then
                ACombo1.MaxLength = 255
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' GetCellDisplayRectangle is relative to the grid, so the grid's Left and Top are
            ' added to place the editor in the coordinates of the grid's container.
            ACombo1.Left = R.Left + DG.Left : ACombo1.Top = R.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True : ACombo1.Focus()
        ElseIf A = 2 Then
            Dim C As DataGridViewCell = DG.CurrentCell
            Dim R As Rectangle = DG.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
            ' Column 1 numbers take up to 15 characters; every other text-edited column takes up
            ' to 12.
            If LastCol = 1 Then
                Text1.MaxLength = 15
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = R.Left + DG.Left : Text1.Top = R.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True : Text1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens a picker dialog chosen by the row's type code in column 5 and the user's permission,
    ''' and on OK fills the row from the picked stock entry. The Row argument is replaced by the
    ''' grid's current row.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        ' Does nothing for a row without a type, or while OpenHistory is set.
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Or OpenHistory = True Then Exit Sub
        Row = DG.CurrentRow.Index
        gStr = SNumInv
        ' Copies the search text, the document header fields, and the row's NoInv and code to
        ' shared variables before any dialog opens.
        tCode = Code1.Text : tName = Name1.Text : tGroup = CCode.Text : tCodeR = Customer.Text
        tNoInv = DG.Item(7, Row).Value : tCodeInv = Val(DG.Item(5, Row).Value)
        ' Codes 1 and 3 use FrmSLE11. The later branches cover 0 and 2, 4 to 6, 23 to 26, 33 to
        ' 37, and 51 to 52; a code outside these, or a failed permission check, opens nothing.
        If (Val(DG.Item(5, Row).Value) = 1 Or Val(DG.Item(5, Row).Value) = 3) And Users_CheckL(61) = True Then
            With New FrmSLE11
                ' The dialog receives the row's database name from column 9 through Tag.
                .Tag = DG.Item(9, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The chosen entry is the dialog grid's current row, whose first column is
                    ' taken as the UUID; Code1 limits it to this document code.
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Convert.ToString(.DG.Item(0, .DG.CurrentRow.Index).Value).Replace("'", "''") & "' And [Code] = '" & Code1.Text.Replace("'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                    ' An empty LastDataBase clears column 9. Otherwise the connection is set back
                    ' to DataName and column 9 records the other database, which Check_Wafa
                    ' compares with DataName before its next lookup.
                    If .LastDataBase.Text = "" Then
                        DG.Item(9, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(9, Row).Value = .LastDataBase.Text
                    End If
                    ' Totals are recomputed and the form is marked changed only after an OK.
                    SumNumbers() : SomethingChanged()
                End If
            End With
        ElseIf (Val(DG.Item(5, Row).Value) = 0 Or Val(DG.Item(5, Row).Value) = 2) And Users_CheckL(51) = True Then
            With New FrmSLE12
                .Tag = DG.Item(9, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Convert.ToString(.DG.Item(0, .DG.CurrentRow.Index).Value).Replace("'", "''") & "' And [Code] = '" & Code1.Text.Replace("'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                    If .LastDataBase.Text = "" Then
                        DG.Item(9, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(9, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers() : SomethingChanged()
                End If
            End With
        ElseIf Val(DG.Item(5, Row).Value) >= 4 And Val(DG.Item(5, Row).Value) <= 6 And Users_CheckL(71) = True Then
            With New FrmSLE13
                .Tag = DG.Item(9, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Convert.ToString(.DG.Item(0, .DG.CurrentRow.Index).Value).Replace("'", "''") & "' And [Code] = '" & Code1.Text.Replace("'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                    If .LastDataBase.Text = "" Then
                        DG.Item(9, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(9, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers() : SomethingChanged()
                End If
            End With
        ElseIf Val(DG.Item(5, Row).Value) >= 23 And Val(DG.Item(5, Row).Value) <= 26 And Users_CheckL(121) = True Then
            With New FrmSLE61
                .Tag = DG.Item(9, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Convert.ToString(.DG.Item(0, .DG.CurrentRow.Index).Value).Replace("'", "''") & "' And [Code] = '" & Code1.Text.Replace("'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                    If .LastDataBase.Text = "" Then
                        DG.Item(9, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(9, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers() : SomethingChanged()
                End If
            End With
        ElseIf Val(DG.Item(5, Row).Value) >= 33 And Val(DG.Item(5, Row).Value) <= 37 And Users_CheckL(121) = True Then
            With New FrmSLE70
                .Tag = DG.Item(9, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Convert.ToString(.DG.Item(0, .DG.CurrentRow.Index).Value).Replace("'", "''") & "' And [Code] = '" & Code1.Text.Replace("'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                    If .LastDataBase.Text = "" Then
                        DG.Item(9, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(9, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers() : SomethingChanged()
                End If
            End With
        ElseIf Val(DG.Item(5, Row).Value) >= 51 And Val(DG.Item(5, Row).Value) <= 52 And Users_EmpChk(81) = True Then
            With New FrmSLE80
                ' Overwrites the raw code set above: tCodeInv becomes 0 for code 51 and 1 for code
                ' 52.
                tCodeInv = Val(DG.Item(5, Row).Value) - 51
                .Tag = DG.Item(9, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' Types 51 and 52 read from Stock_L, the same table Check_Wafa queries for
                    ' them.
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Convert.ToString(.DG.Item(0, .DG.CurrentRow.Index).Value).Replace("'", "''") & "' And [Code] = '" & Code1.Text.Replace("'", "''") & "'", "Stock_L", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 1)
                    If .LastDataBase.Text = "" Then
                        DG.Item(9, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(9, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers() : SomethingChanged()
                End If
            End With
        End If : DS.Clear()
    End Sub
    ''' <summary>
    ''' Starts editing on a key press in the grid. Column 2 is never edited, and Enter (13) and
    ''' Escape (27) open nothing.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 2 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Code 0 (F2 from DG_KeyDown) opens the editor with the cell's current text and the caret at the end. Any
            ' other key opens it empty and types that key into it.
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    ' Read_SNoInv is given ACombo1 together with ArNoInv and LCodeInv, the lists
                    ' Check_Wafa indexes in step with the combo. Activation_Item has to run before
                    ' SendKeys because it focuses the editor that receives the keys.
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2) : Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value : SendKeys.Send("{End}")
                ElseIf Col = 4 Then
                    ' Column 4 reuses ACombo1, loaded through Read_Text instead of the type list.
                    Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value : SendKeys.Send("{End}")
                Else : Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value : SendKeys.Send("{End}")
                End If
            Else
                If Col = 0 Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2) : Activation_Item(1)
                    ' The text is cleared before the pressed key is sent through Key_Text, so that
                    ' key becomes the editor's first input.
                    ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 Then
                    Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1)
                    ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                Else : Activation_Item(2)
                    ' Text1 also gets {End} after the key, so the caret sits after the typed
                    ' character.
                    Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
End Class
