' Edits cells of the DG grid in place, using editor controls laid over the current cell. pEditGrid
' reacts to a key by filling ACombo1 or using Text1, and Activation_Item positions, focuses and
' shows that editor. PSetCellValue later writes the editor's text back, passing most columns
' through Check_Wafa, and then hides the editor. Check_Wafa resolves column 0 to a type from
' ACombo1 and its parallel lists ArNoInv and LCodeInv, and looks up a column 1 number in Stock_F
' or Stock_L. When that lookup does not give exactly one row, Activation_FrmSL1 opens a picker
' dialog chosen by the row's type code. bDoNotEdit is true while an editor is shown and is cleared
' when its value is committed; column 9 holds a per-row database name that lookups pass to
' Check_DatabaseName and GeneralConnection.
Partial Public Class FrmQNA5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits edited text for one cell. Columns 0 and 1 get special handling, and every other
    ''' column just stores the trimmed text. Because of On Error Resume Next, a failing statement is
    ''' skipped and the rest still runs.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Column 0 text that is not a prefix of any ACombo1 item wipes the whole row, columns
            ' 0 through 10.
            If Col = 0 And ACombo1.FindString(TextValue) = -1 Then
                .Item(0, Row).Value = ""
                .Item(1, Row).Value = ""
                .Item(2, Row).Value = ""
                .Item(3, Row).Value = ""
                .Item(4, Row).Value = ""
                .Item(5, Row).Value = ""
                .Item(6, Row).Value = ""
                .Item(7, Row).Value = ""
                .Item(8, Row).Value = ""
                .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
            ElseIf Col = 0 And ACombo1.FindString(TextValue) > -1 Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                ' Replaces the typed text with the item's own spelling, so typing "sal" against an
                ' item "Sale" stores "Sale". Empty text is left empty.
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Changing the type clears columns 1 and 6. Re-entering the same type keeps them.
                If .Item(0, Row).Value <> TextValue Then
                    .Item(1, Row).Value = "" : .Item(6, Row).Value = ""
                End If
                .Item(0, Row).Value = TextValue
                ' SelectedIndex is set so that ArNoInv and LCodeInv, which Read_SNoInv fills in
                ' the same order as the combo, can be read at the same index.
                ACombo1.SelectedIndex = k
                .Item(7, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(5, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                ' Column 8 chooses the lookup source for column 1: type codes 51 or 52 give 2
                ' (Stock_L), 44 or 45 give 1, and anything else gives 0 (Stock_F). For example,
                ' code 45 stores 1.
                If Val(.Item(5, Row).Value) = 51 Or Val(.Item(5, Row).Value) = 52 Then
                    .Item(8, Row).Value = 2
                ElseIf Val(.Item(5, Row).Value) = 44 Or Val(.Item(5, Row).Value) = 45 Then
                    .Item(8, Row).Value = 1
                Else
                    .Item(8, Row).Value = 0
                End If

            ElseIf Col = 1 And .Item(0, Row).Value = "" Then
                .Item(1, Row).Value = ""
                .Item(2, Row).Value = ""
                .Item(3, Row).Value = ""
                .Item(4, Row).Value = ""
                .Item(5, Row).Value = ""
                .Item(6, Row).Value = ""
                .Item(7, Row).Value = ""
                .Item(8, Row).Value = ""
                .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
            ElseIf Col = 1 And .Item(0, Row).Value <> "" And
            TextValue <> "" Then
                ' Column 9 is saved before the lookup because the picker may overwrite it, and the
                ' saved value decides the GeneralConnection call at the end.
                Dim RowData As String = Convert.ToString(.Item(9, Row).Value)
                ' When a row's column 9 names a database other than DataName, it is passed to
                ' Check_DatabaseName before querying; the GeneralConnection call below pairs with
                ' this.
                If .Item(9, Row).Value <> DataName And .Item(9, Row).Value <> "" Then
                    Check_DatabaseName(.Item(9, Row).Value, True)
                End If
                ' Only sources 0 and 2 are searched. A row with source 1 gets no lookup, and the
                ' typed text is not stored.
                Select Case Val(.Item(8, Row).Value)
                    Case 0
                        ' The text may match anywhere inside NumInv (LIKE with % on both sides),
                        ' limited to the row's column 7 value and Code1's code. Single quotes are
                        ' doubled for the SQL literal.
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & Replace(Convert.ToString(.Item(7, Row).Value), "'", "''") & "' And [Co" & "de] = '" & Replace(Code1.Text, "'", "''") & "'", "Stock_F", DS)
                        ' Only a single match fills the row directly. Zero or several matches open
                        ' the picker instead; for example, typing "12" when both "120" and "512"
                        ' exist opens it.
                        If DS.Tables("Stock_F").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                            SumNumbers()
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        ' DS is cleared on both paths so the next query starts from an empty
                        ' table.
                        DS.Clear()
                    Case 2
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & Replace(Convert.ToString(.Item(7, Row).Value), "'", "''") & "' And [Co" & "de] = '" & Replace(Code1.Text, "'", "''") & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 1)
                            SumNumbers()
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                End Select
                ' Uses the saved value rather than the current cell, since the picker may have
                ' changed column 9.
                If RowData <> DataName And RowData <> "" Then
                    GeneralConnection(DataName, False)
                End If
            Else
                ' Any other column, and column 1 with empty text, stores the trimmed text
                ' unchanged.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes back whichever editor is visible, with Text1 taking precedence over ACombo1. It then
    ''' hides that editor and clears the bDoNotEdit flag that Activation_Item set.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 3 Then
                    ' Column 3 is capped by column 10 of the same row: entering 12 when column 10
                    ' holds 10 shows message 131 and stores 10. Non-numeric text becomes 0 through
                    ' Val.
                    If Val(Text1.Text) <= Val(.Item(10, Row).Value) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                    Else
                        MsgBox(LMessage(131), MsgBoxStyle.Exclamation, STitle)
                        .Item(Col, Row).Value = Val(.Item(10, Row).Value)
                    End If
                    ' Totals are recalculated here because a column 3 change does not go through
                    ' Check_Wafa.
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                If ACombo1.Visible Then
                    Check_Wafa(ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
            End If
        End With
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' Lays an editor over DG's current cell: A = 1 uses ACombo1 and A = 2 uses Text1. Any other
    ''' value only sets bDoNotEdit and records LastRow and LastCol.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim Rct As System.Drawing.Rectangle
        ' Stays true until PSetCellValue commits the value.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Rct = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            If LastCol = 0 Then
                ' Other columns keep whatever MaxLength ACombo1 was given by an earlier
                ' activation.
                ACombo1.MaxLength = 15
            ElseIf LastCol = 4 Then
                ACombo1.MaxLength = 255
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' The cell rectangle is relative to DG, so DG's own Left and Top are added; this lines
            ' up only when the editor shares DG's parent.
            ACombo1.Left = Rct.Left + DG.Left
            ACombo1.Top = Rct.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ' Focus is needed because pEditGrid then uses SendKeys, which types into the focused
            ' control.
            ACombo1.Focus()
        ElseIf A = 2 Then
            With DG.CurrentCell
                Rct = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            ' Column 1 allows 15 characters, and every other Text1 column allows 12.
            If LastCol = 1 Then
                Text1.MaxLength = 15
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = Rct.Left + DG.Left
            Text1.Top = Rct.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens a picker dialog chosen by the type code in column 5, with each dialog guarded by its
    ''' own permission check, and copies the chosen record into the row. It returns at once when the
    ''' current row has no type or OpenHistory is set. Codes outside the listed ranges, or a failed
    ''' check, open nothing.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        ' Tests DG's current row rather than the Row argument, and Row is then replaced by the
        ' current row index.
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Or OpenHistory Then Exit Sub
        Dim Frm As FrmSLA11
        Dim Frm1 As FrmSLA12
        Dim Frm3 As FrmSLA13
        Dim Frm4 As FrmSLA61
        Dim Frm5 As FrmSLA70
        Dim Frm7 As FrmSLA80
        Row = DG.CurrentRow.Index
        ' These shared variables receive the search text, form fields and row values before any
        ' dialog opens.
        gStr = SNumInv : tCode = Code1.Text
        tName = Name1.Text
        tGroup = CCode.Text
        tCodeR = Customer.Text
        tNoInv = DG.Item(7, Row).Value
        tCodeInv = Val(DG.Item(5, Row).Value)
        If (Val(DG.Item(5, Row).Value) = 1 Or Val(DG.Item(5, Row).Value) = 3) And Users_CheckL(61) Then
            Frm = New FrmSLA11
            ' Tag hands the row's column 9 database name to the dialog.
            Frm.Tag = DG.Item(9, Row).Value.ToString
            If Frm.ShowDialog(Me) = DialogResult.OK Then
                ' The chosen record is identified by the UUID in column 0 of the dialog's current
                ' row, and is re-read from Stock_F limited to Code1's code.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(Frm.DG.Item(0, Frm.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                ' An empty LastDataBase clears column 9. Otherwise GeneralConnection is called
                ' with DataName, and column 9 takes the dialog's database for later lookups in
                ' Check_Wafa.
                If Frm.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = Frm.LastDataBase.Text
                End If
                SumNumbers()
                ' Runs only when the dialog returns OK; cancelling leaves the row untouched.
                SomethingChanged()
            End If
        ElseIf (Val(DG.Item(5, Row).Value) = 0 Or Val(DG.Item(5, Row).Value) = 2) And Users_CheckL(51) Then
            Frm1 = New FrmSLA12
            Frm1.Tag = DG.Item(9, Row).Value.ToString
            If Frm1.ShowDialog(Me) = DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(Frm1.DG.Item(0, Frm1.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                If Frm1.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = Frm1.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If

        ElseIf (Val(DG.Item(5, Row).Value) >= 4 And Val(DG.Item(5, Row).Value) <= 6) And Users_CheckL(71) Then
            Frm3 = New FrmSLA13
            Frm3.Tag = DG.Item(9, Row).Value.ToString
            If Frm3.ShowDialog(Me) = DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(Frm3.DG.Item(0, Frm3.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                If Frm3.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = Frm3.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If

        ElseIf (Val(DG.Item(5, Row).Value) >= 23 And Val(DG.Item(5, Row).Value) <= 26) And Users_CheckL(121) Then
            Frm4 = New FrmSLA61
            Frm4.Tag = DG.Item(9, Row).Value.ToString
            If Frm4.ShowDialog(Me) = DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(Frm4.DG.Item(0, Frm4.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                If Frm4.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = Frm4.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If

        ElseIf (Val(DG.Item(5, Row).Value) >= 33 And Val(DG.Item(5, Row).Value) <= 37) And Users_CheckL(121) Then
            Frm5 = New FrmSLA70
            Frm5.Tag = DG.Item(9, Row).Value.ToString
            If Frm5.ShowDialog(Me) = DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(Frm5.DG.Item(0, Frm5.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                If Frm5.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = Frm5.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf (Val(DG.Item(5, Row).Value) >= 51 And Val(DG.Item(5, Row).Value) <= 52) And Users_EmpChk(81) Then
            Frm7 = New FrmSLA80
            ' This dialog gets the code rebased to 0 or 1 (51 gives 0, 52 gives 1) instead of the
            ' raw code set above.
            tCodeInv = Val(DG.Item(5, Row).Value) - 51
            Frm7.Tag = DG.Item(9, Row).Value.ToString
            If Frm7.ShowDialog(Me) = DialogResult.OK Then
                ' Reads Stock_L rather than Stock_F, matching Check_Wafa's source 2 for the same
                ' codes 51 and 52.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(Convert.ToString(Frm7.DG.Item(0, Frm7.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "Stock_L", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 1)
                If Frm7.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = Frm7.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        End If
        ' Clears DS after any branch, including when no dialog opened.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Starts editing a DG cell from a key press. Column 2 never gets an editor, and Enter (13) and
    ''' Escape (27) do nothing here.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 2 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Code 0 (F2 from DG_KeyDown) edits the current cell value; any other key starts from empty text.
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    ' The combo and its parallel lists are refilled before it is shown, so
                    ' Check_Wafa reads matching entries by SelectedIndex.
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 4 Then
                    ' Column 4 offers notes from ACC_X instead, and Check_Wafa stores the chosen
                    ' note as plain trimmed text.
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' End moves the caret past the loaded value so further typing appends.
                SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2)
                    ' The editor is shown and focused first, so the key text from Key_Text lands
                    ' in the emptied combo as its first character.
                    Activation_Item(1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    ' Text1 also gets End after the key, keeping the caret at the end of the text.
                    Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

End Class
