' Edits in grid DG go through a floating editor. Activation_Item places Text1, ACombo1 or TDate
' over the current cell and sets bDoNotEdit; PSetCellValue later writes the editor's value back
' and clears that flag. Values for lookup columns go through Check_Wafa, which queries ACC_A,
' ACC_B, ACC_Y or an invoice table and fills the row when exactly one record matches. Zero or
' several matches open a picker dialog through Activation_FrmAL01, Activation_FrmAL04,
' Activation_FrmSL1 or Activation_FrmQL5, and the records chosen there are written into the grid,
' inserting rows as needed. Most lookups share the dataset DS, which is cleared once its table has
' been read.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions.Windows.Forms.CrystalReportViewer
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Runtime.InteropServices
Imports SDKNETFrameWorkLib
Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resolves TextValue for column Col of grid row Row. Columns 2 and 3 search ACC_A by code or
    ''' name, 4 and 5 search ACC_B, 7 looks up ACC_Y, 9 picks a type from ACombo1 and 10 finds a
    ''' document of that type; any other column just takes the trimmed text. Columns 9 and 10 get
    ''' lookup behaviour only when Users_Check(15) is true.
    ''' </summary>
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)
        ' With On Error Resume Next, a failing query or cell access moves on to the next statement
        ' rather than aborting the edit.
        On Error Resume Next
        With DG
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    ' Substring match on Code with SSP(0) appended to the condition; quotes are
                    ' doubled so the typed text stays inside the string literal.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                ' Only a single match fills the row directly; no match or several matches open the
                ' picker, seeded with what was typed.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' The NoName field's text is converted to a Boolean; a true value blocks the
                    ' record and shows message 125 instead of filling the row.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox(LMessage(125), vbExclamation, STitle)
                    Else
                        ' Record 0 of DS fills row Row, then totals are recomputed.
                        Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 0)
                        SumNumbers(False)
                    End If
                Else
                    If Col = 2 Then
                        ' DS is emptied before the picker opens because the picker's selection
                        ' path reloads ACC_A into the same DS.
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                If Col = 4 Then
                    ' Same flow as columns 2 and 3, but against ACC_B with SSP(16) appended,
                    ' message 126 for a blocked record, and no total recalculation.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If DS.Tables("ACC_B").Rows(0)("NoName").ToString Then
                        MsgBox(LMessage(126), vbExclamation, STitle)
                    Else
                        Read_From_ACC_B(DG, Row, DS, 0, 0)
                    End If
                Else
                    If Col = 4 Then
                        DS.Clear()
                        Activation_FrmAL04(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL04("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" Then
                ' No wildcards are added here, so the typed text must match a Money value as a
                ' LIKE pattern on its own; only the first matching row is used.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & TextValue.Replace("'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    ' Column 7 gets the stored Money text and column 8 its SolM value; totals are
                    ' then recomputed because amount conversion reads column 8.
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    SumNumbers(False)
                End If
                DS.Clear()
            ElseIf Col = 9 And ACombo1.FindString(TextValue) = -1 And Users_Check(15) Then
                .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
                .Item(13, Row).Value = ""
                .Item(14, Row).Value = ""
                .Item(15, Row).Value = ""
                .Item(16, Row).Value = ""
                .Item(17, Row).Value = ""
            ElseIf Col = 9 And ACombo1.FindString(TextValue) > -1 And Users_Check(15) Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Choosing a different type clears the document number in column 10 and column 14;
                ' re-entering the same type keeps them.
                If .Item(9, Row).Value <> TextValue Then
                    .Item(10, Row).Value = ""
                    .Item(14, Row).Value = ""
                End If
                .Item(9, Row).Value = TextValue
                ' Selecting index k keeps ArNoInv and LCodeInv aligned with the combo, since both
                ' lists are read at that same index.
                ACombo1.SelectedIndex = k
                .Item(15, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(13, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                ' Column 16 picks the table that the column 10 search uses: codes 51 or 52 give 2
                ' (Stock_L), 44 or 45 give 1 (ACC_K), and any other code gives 0 (Stock_F). For
                ' example, a code of 45 sets column 16 to 1.
                If Val(.Item(13, Row).Value) = 51 Or Val(.Item(13, Row).Value) = 52 Then
                    .Item(16, Row).Value = 2
                ElseIf Val(.Item(13, Row).Value) = 44 Or Val(.Item(13, Row).Value) = 45 Then
                    .Item(16, Row).Value = 1
                Else
                    .Item(16, Row).Value = 0
                End If
            ElseIf Col = 10 And .Item(9, Row).Value = "" And Users_Check(15) Then

                ' Without a type in column 9, a number in column 10 cannot be resolved, so the
                ' number and its derived columns are cleared.
                .Item(10, Row).Value = ""
                .Item(13, Row).Value = ""
                .Item(14, Row).Value = ""
                .Item(15, Row).Value = ""
                .Item(16, Row).Value = ""
                .Item(17, Row).Value = ""
            ElseIf Col = 10 And .Item(9, Row).Value <> "" And TextValue <> "" And Users_Check(15) Then
                ' Column 17 can name another database. The connection switches to it for the
                ' search and is restored to DataName at the end of this branch.
                If .Item(17, Row).Value <> DataName And .Item(17, Row).Value <> "" Then
                    Check_DatabaseName(.Item(17, Row).Value, True)
                End If
                Select Case Val(.Item(16, Row).Value)
                    Case 0
                        ' Substring match on the invoice number, restricted to the type value held
                        ' in column 15.
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & TextValue.Replace("'", "''") & "%' And [NoInv] = '" & Convert.ToString(.Item(15, Row).Value).Replace("'", "''") & "'", "Stock_F", DS)
                        If DS.Tables("Stock_F").Rows.Count = 1 Then
                            ' A single match is copied into row Row by
                            ' Read_From_Invoices_Documents; otherwise the FrmSL1 picker opens with
                            ' the typed number.
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 1
                        ' Type 1 searches ACC_K by NumDoc and falls back to the FrmQL5 picker.
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [NumDoc] like '%" & TextValue.Replace("'", "''") & "%' And [NoInv] = '" & Convert.ToString(.Item(15, Row).Value).Replace("'", "''") & "'", "ACC_K", DS)
                        If DS.Tables("ACC_K").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Activation_FrmQL5(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 2
                        ' Type 2 searches Stock_L but falls back to the same FrmSL1 picker as type
                        ' 0.
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & TextValue.Replace("'", "''") & "%' And [NoInv] = '" & Convert.ToString(.Item(15, Row).Value).Replace("'", "''") & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                End Select
                ' The same test as above is repeated so that the default connection is restored
                ' only when a switch took place.
                If .Item(17, Row).Value <> DataName And .Item(17, Row).Value <> "" Then
                    GeneralConnection(DataName, False)
                End If
            ElseIf Col = 9 And Users_Check(15) = False Then
                ' Without Users_Check(15), column 9 is free text. It is also copied into column
                ' 15, where the lookup branch stores the ArNoInv value.
                .Item(Col, Row).Value = TextValue.Trim
                .Item(15, Row).Value = .Item(9, Row).Value
            Else
                ' Any other column, or a lookup column left empty, simply stores the trimmed text.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the value of the visible editor back into cell (Col, Row), hides that editor and
    ''' clears bDoNotEdit. One editor is handled per call, checked in the order Text1, TDate,
    ''' ACombo1.
    ''' </summary>
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                ' Columns 0 and 1 are both zeroed first, so the row keeps a value only in the
                ' column just edited.
                If Col < 2 Then
                    .Item(0, Row).Value = 0
                    .Item(1, Row).Value = 0
                    ' Typing "=" fills in the balancing amount from Betwen after the totals are
                    ' recomputed.
                    If Text1.Text = "=" Then
                        SumNumbers(False)
                        ' With no value in column 7, no account in column 2, or column 7 equal to
                        ' SMoney, Betwen is used as is, rounded to Users_Digits places.
                        If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                            Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' Otherwise the amount is converted through SolM and column 8, in the
                            ' direction set by Users_Check(33). For example, Betwen 100, SolM 1
                            ' and column 8 of 4 give 100*1/4 = 25 when the check is on, and
                            ' 100*4/1 = 400 when it is off.
                            If Users_Check(33) Then
                                Text1.Text = Math.Round((Val(Betwen.Text) * Val(SolM.Text)) / Val(.Item(8, Row).Value), Users_Digits)
                            Else
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                    End If
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers(False)
                ElseIf Col = 8 Then
                    ' Column 8 takes a new value only when column 7 is filled and the value is not
                    ' zero, so a blank or 0 entry keeps the old value.
                    If .Item(7, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers(False)
                    End If
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible Then
                ' A date flagged by Check_For_Quarter is replaced with today's date before it is
                ' stored as yyyy/MM/dd text.
                If Check_For_Quarter(TDate.Value) Then TDate.Value = Now.Date
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then
                ' The combo's text may be only a typed prefix, so Check_Wafa resolves it to a full
                ' item.
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Opens an editor over DG's current cell: 1 for ACombo1, 2 for Text1, 3 for TDate. Any other
    ''' value opens nothing but still sets bDoNotEdit and records LastRow and LastCol.
    ''' </summary>
    Private Sub Activation_Item(A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        Select Case A
            Case 1
                With DG.CurrentCell
                    Dim rec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' For columns other than 6, 7, 9 and 11, the combo keeps whatever MaxLength it
                    ' had before.
                    If LastCol = 6 Then
                        ACombo1.MaxLength = 255
                    ElseIf LastCol = 7 Then
                        ACombo1.MaxLength = 25
                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 15
                    ElseIf LastCol = 11 Then
                        ACombo1.MaxLength = 10
                    End If
                    ACombo1.Size = DG.CurrentCell.Size
                    ' The horizontal position is mirrored inside the grid. For example, with
                    ' DG.Width 800, DG.Left 10, and a cell at 100 with width 150, the editor goes
                    ' to 800-150-100+10 = 560.
                    ACombo1.Left = DG.Width - rec.Width - rec.Left + DG.Left
                    ACombo1.Top = rec.Top + DG.Top
                    ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            Case 2
                With DG.CurrentCell
                    Dim rec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 2 Then
                        ' Column 2 allows 9 characters, 3 allows 50, 4 allows 20, 5 allows 255, 9
                        ' and 10 allow 15, and every other column allows 12.
                        Text1.MaxLength = 9
                    ElseIf LastCol = 3 Then
                        Text1.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        Text1.MaxLength = 20
                    ElseIf LastCol = 5 Then
                        Text1.MaxLength = 255
                    ElseIf LastCol = 9 Then
                        Text1.MaxLength = 15
                    ElseIf LastCol = 10 Then
                        Text1.MaxLength = 15
                    Else
                        Text1.MaxLength = 12
                    End If
                    Text1.Size = DG.CurrentCell.Size
                    Text1.Left = DG.Width - rec.Width - rec.Left + DG.Left
                    Text1.Top = rec.Top + DG.Top
                    Text1.BackColor = DG.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            Case 3
                With DG.CurrentCell
                    Dim rec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate.Size = DG.CurrentCell.Size
                    TDate.Left = DG.Width - rec.Width - rec.Left + DG.Left
                    TDate.Top = rec.Top + DG.Top
                    TDate.BackColor = DG.CurrentCell.Style.BackColor
                    TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                    TDate.Visible = True
                    TDate.Focus()
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Lets the user pick ACC_A records with FrmALA01 when typed text did not resolve to one
    ''' record; it runs only when Users_CheckL(1) is true and OpenHistory is false. tCode and tName
    ''' hand the typed text to the dialog, so they must be set before ShowDialog.
    ''' </summary>
    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) And OpenHistory = False Then
            Dim FF As New FrmALA01
            tCode = ttCode
            tName = ttName
            ' A result of 6 (Yes) reads back the records marked SSelect = 'X'; a result of 1 (OK)
            ' uses the rows selected in the dialog's grid.
            i = FF.ShowDialog(Me)
            If i = 6 Then
                ' The Row argument is replaced by the grid's current row.
                Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", AccDS)
                Dim Wrote As Boolean = False
                For j As Integer = 0 To AccDS.Tables("ACC_A").Rows.Count - 1
                    ' Records whose NoName reads true are skipped and do not use up a grid row.
                    If AccDS.Tables("ACC_A").Rows(j)("NoName").ToString = False Then
                        ' A new row is inserted before each filled record except the first, so no
                        ' empty row is left at the end.
                        If Wrote Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                        Read_From_ACC_A(DG, Row, AccDS, SMoney.Text, j, 0)
                        Wrote = True
                    End If
                    ' DoEvents keeps the form responsive while many records are written.
                    Application.DoEvents()
                Next
                DS.Clear()
                SumNumbers(False)
                SomethingChanged()
            ElseIf i = 1 Then
                i = 0 : Row = DG.CurrentRow.Index
                For Each Row_Selected As DataGridViewRow In FF.DG.SelectedRows
                    ' Each selected dialog row is looked up by the UUID in its first column.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Convert.ToString(FF.DG.Item(0, Row_Selected.Index).Value).Replace("'", "''") & "'", "ACC_A", DS)
                    i += 1
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then
                            Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 0)
                            ' Because i counts the selections processed, no row is inserted after
                            ' the last one; a skipped NoName record inserts no row either.
                            If i < FF.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is cleared for each selection so the next UUID query sees only its own
                    ' record.
                    DS.Clear()
                    SumNumbers(False)
                Next
                SomethingChanged()
            End If
            FF.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Same picker flow as Activation_FrmAL01, but for ACC_B through FrmALA04, gated by
    ''' Users_EmpChk(71) and OpenHistory, and without recomputing totals.
    ''' </summary>
    Private Sub Activation_FrmAL04(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) And OpenHistory = False Then

            Dim V As New FrmALA04
            tCode = ttCode
            tName = ttName
            i = V.ShowDialog(Me)
            If i = 6 Then
                Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", AccDS)
                For j As Integer = 0 To AccDS.Tables("ACC_B").Rows.Count - 1
                    If AccDS.Tables("ACC_B").Rows(j)("NoName").ToString = False Then
                        Read_From_ACC_B(DG, Row, AccDS, j, 0)
                        ' After each written record a row is inserted, except when j is the
                        ' table's last index.
                        If j < AccDS.Tables("ACC_B").Rows.Count - 1 Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = 1 Then
                i = 0 : Row = DG.CurrentRow.Index
                For Each Row_Selected As DataGridViewRow In V.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Convert.ToString(V.DG.Item(0, Row_Selected.Index).Value).Replace("'", "''") & "'", "ACC_B", DS)
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If DS.Tables("ACC_B").Rows(0)("NoName").ToString = False Then
                            Read_From_ACC_B(DG, Row, DS, 0, 0)
                            If i < V.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            V.Dispose()

        End If
    End Sub

End Class
