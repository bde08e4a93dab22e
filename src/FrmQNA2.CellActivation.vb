' Edits and fills the rows of the DG grid through floating editors and picker dialogs.
' Activation_Item lays Text1, ACombo1 or TDate over the current cell, records LastRow and LastCol
' and sets bDoNotEdit. PSetCellValue later writes the visible editor's value back into a cell,
' hides the editor and clears bDoNotEdit, so the two are called in that order. The Activation_Frm
' routines open a picker dialog, pass context through shared fields such as tCode, tName and gStr,
' and copy the chosen database records into the grid through the Read_From helpers, inserting rows
' as needed. Every routine runs under On Error Resume Next, so a failing step is skipped and the
' rest still runs.
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits the value of the visible overlay editor into cell (Col, Row) of DG, then hides that
    ''' editor. Text1 is checked first, then TDate, then ACombo1, and only the first visible one is
    ''' committed. bDoNotEdit is cleared at the end in every case, closing the edit that
    ''' Activation_Item opened.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                'Col 7 All Double Values
                If Col < 2 Then
                    ' Both amount cells, columns 0 and 1, are zeroed first, so a row keeps a value
                    ' in at most one of them and the next SumNumbers call sees this row with zero
                    ' in both.
                    .Item(0, Row).Value = 0 : .Item(1, Row).Value = 0
                    ' Typing = asks for the balancing amount: totals are recomputed, and Betwen's
                    ' value, rounded to Users_Digits places, replaces the typed text.
                    If Text1.Text = "=" Then
                        SumNumbers(False)
                        ' No conversion is applied when column 7 or column 2 is empty or column 7
                        ' equals SMoney's text; otherwise Betwen is converted with SolM and the
                        ' row's column 8 rate.
                        If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                            Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' Worked example with Betwen 100, SolM 1 and column 8 equal to 4: when
                            ' Users_Check(33) is set the result is 100 * 1 / 4 = 25, otherwise it
                            ' is 100 * 4 / 1 = 400.
                            If Users_Check(33) Then 'ѕ—ѕš‘ ›Ū ÷—Ķ «·«Ū’«· Ē‘Ū«°  »”ŕ— Ŕ«»  
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                            Else
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                    End If
                    ' Val keeps only a leading number, so text with no number is stored as 0;
                    ' totals are recomputed after the cell changes.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers(False)
                ElseIf Col = 8 Then
                    ' Column 8 is written only when column 7 has a value and the typed number is
                    ' not zero; otherwise the cell keeps its old value.
                    If .Item(7, Row).Value <> "" And Not (Val(Text1.Text) = 0) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers(False)
                    End If
                Else
                    ' Every other column edited in Text1 is handed to Check_Wafa with the raw
                    ' text.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible Then
                ' When Check_For_Quarter returns True for the chosen date, today's date is used
                ' instead.
                If Check_For_Quarter(TDate.Value) Then TDate.Value = Now.Date
                ' The date goes into the cell as text formatted yyyy/MM/dd, not as a Date value.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        bDoNotEdit = False
    End Sub

    ''' <summary>
    ''' Shows one overlay editor over DG's current cell: A = 1 picks ACombo1, 2 picks Text1 and 3
    ''' picks TDate, while any other value only records the position. Each editor takes the cell's
    ''' size and style colours, becomes visible and gets focus. bDoNotEdit is set here and stays
    ''' True until PSetCellValue commits the value, and LastRow and LastCol keep the cell being
    ''' edited.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)

        On Error Resume Next

        Dim rectangle As Rectangle
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' MaxLength is set only for columns 6, 7, 9 and 11; on any other column the combo
                ' keeps the limit from its previous use.
                If LastCol = 6 Then '  ’‰› Õ”«» ¬Ž—
                    ACombo1.MaxLength = 255
                ElseIf LastCol = 7 Then ' „Ń” ś„ ›Ū ” Ń ŃŌ»Ń  ’‰Ū› «·ś© œ
                    ACombo1.MaxLength = 25
                ElseIf LastCol = 9 Then ' „Ń” ś„ ›Ū ” Ń ŃŌ»Ń ÷—Ķ
                    ACombo1.MaxLength = 15
                ElseIf LastCol = 11 Then
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ' The left edge mirrors the cell's position across the grid width, measured from
                ' the right. Example: grid width 600, cell left 100, cell width 80 and grid left
                ' 10 give 600 - 80 - 100 + 10 = 430. Both coordinates add DG's own position
                ' because GetCellDisplayRectangle measures inside the grid.
                ACombo1.Left = DG.Width - rectangle.Width - rectangle.Left + DG.Left
                ACombo1.Top = rectangle.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Length limits: column 2 takes 9 characters, 3 takes 50, 4 takes 20, 5 takes 255
                ' and 10 takes 15, and every other column falls back to 12.
                If LastCol = 2 Then ' ÕŌŌ ÕŃŃ «·Õﬁś· 9Õ—Ū
                    Text1.MaxLength = 9
                ElseIf LastCol = 3 Then ' „Ń” ś„ ›Ū ” Ń ŃŌ»Ń  ’‰Ū› œ50
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then ' „Ń” ś„ ›Ū ” Ń ŃŌ»Ń  ’‰Ū› «·ś© 20Õ—Ū
                    Text1.MaxLength = 20
                ElseIf LastCol = 5 Then ' „Ń” ś„ ›Ū ” Ń ŃŌ»Ń  ś÷Ū Õ ŌŪ«
                    Text1.MaxLength = 255
                ElseIf LastCol = 10 Then ' „Ń” ś„ ›Ū ” Ń ŃŌ»Ń  ś÷Ū Õ ŌŪ«
                    Text1.MaxLength = 15
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG.CurrentCell.Size
                ' Same mirrored placement as the combo above.
                Text1.Left = DG.Width - rectangle.Width - rectangle.Left + DG.Left
                Text1.Top = rectangle.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' The date picker has no length limit to set and is placed the same way as the
                ' other editors.
                TDate.Size = DG.CurrentCell.Size
                TDate.Left = DG.Width - rectangle.Width - rectangle.Left + DG.Left
                TDate.Top = rectangle.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor
                TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick ACC_A records in FrmALA01 and copies them into DG from the current row
    ''' downward, then recomputes totals and marks the form changed. Nothing happens without
    ''' Users_CheckL(1) or while OpenHistory is True. ttCode and ttName are copied into the shared
    ''' tCode and tName before the dialog is shown. The dialog result is stored in the shared i: 6
    ''' (DialogResult.Yes) takes every ACC_A row flagged SSelect = 'X', and 1 (DialogResult.OK)
    ''' takes only the rows selected in the dialog's grid.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) And OpenHistory = False Then
            Dim FrmXXX As New FrmALA01
            tCode = ttCode
            tName = ttName
            i = FrmXXX.ShowDialog(Me)
            If i = 6 Then
                Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                ' Rows come in Code order, and only those whose NoName field is False are written.
                ' The For loop declares its own i, separate from the i that holds the dialog
                ' result.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", AccDS)
                Dim Wrote As Boolean = False
                For i As Integer = 0 To AccDS.Tables("ACC_A").Rows.Count - 1
                    If AccDS.Tables("ACC_A").Rows(i)("NoName").ToString = False Then
                        ' A row is inserted only between written records, so no blank row is
                        ' added after the last one. The current cell follows the newest row.
                        If Wrote Then
                            Row += 1
                            DG.Rows.Insert(Row, New Object() {})
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                        Read_From_ACC_A(DG, Row, AccDS, SMoney.Text, i, 0)
                        Wrote = True
                    End If
                    Application.DoEvents()
                Next i
                DS.Clear()
                SumNumbers(False)
                SomethingChanged()
            ElseIf i = 1 Then '  ‘ŃÍ
                ' i now counts the selections handled, including ones whose UUID is not found, so
                ' the code can tell when the last selection is reached.
                i = 0
                Row = DG.CurrentRow.Index
                For Each RowX As DataGridViewRow In FrmXXX.DG.SelectedRows
                    ' Each selected row's column 0 value is looked up as a UUID, with single
                    ' quotes doubled before it goes into the SQL literal.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, RowX.Index).Value), "'", "''") & "'", "ACC_A", DS)
                    i += 1
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then
                            Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 0)
                            ' A blank row is inserted below only while more selections remain. For
                            ' example, with three selections a row is inserted after the first and
                            ' after the second, and none after the third.
                            If i < FrmXXX.DG.SelectedRows.Count Then
                                Row += 1
                                DG.Rows.Insert(Row, New Object() {})
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is cleared after each lookup, so the next lookup starts from an empty
                    ' table and Rows(0) is its own result.
                    DS.Clear()
                    SumNumbers(False)
                Next
                SomethingChanged()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Activation_FrmAL01, but for ACC_B records through FrmALA04, gated by
    ''' Users_EmpChk(71) and OpenHistory. Read_From_ACC_B writes each record, and no SumNumbers call
    ''' is made.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) And OpenHistory = False Then
            Dim FrmXXX As New FrmALA04
            tCode = ttCode
            tName = ttName
            i = FrmXXX.ShowDialog(Me)
            If i = 6 Then
                Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", AccDS)
                For i As Integer = 0 To AccDS.Tables("ACC_B").Rows.Count - 1
                    If AccDS.Tables("ACC_B").Rows(i)("NoName").ToString = False Then
                        Read_From_ACC_B(DG, Row, AccDS, i, 0)
                        ' A new row is inserted after a written record unless that record is the
                        ' table's last row by index; rows skipped for NoName do not affect this
                        ' test.
                        If i < AccDS.Tables("ACC_B").Rows.Count - 1 Then
                            Row += 1
                            DG.Rows.Insert(Row, New Object() {})
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    Application.DoEvents()
                Next i
                DS.Clear()
                SomethingChanged()
            ElseIf i = 1 Then '  ‘ŃÍ
                i = 0
                Row = DG.CurrentRow.Index
                For Each RowX As DataGridViewRow In FrmXXX.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, RowX.Index).Value), "'", "''") & "'", "ACC_B", DS)
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If DS.Tables("ACC_B").Rows(0)("NoName").ToString = False Then
                            Read_From_ACC_B(DG, Row, DS, 0, 0)
                            ' As in the ACC_A version, i counts the selections handled, so no row
                            ' is inserted after the last one.
                            If i < FrmXXX.DG.SelectedRows.Count Then
                                Row += 1
                                DG.Rows.Insert(Row, New Object() {})
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                SomethingChanged()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the document dialog that matches the row's column 13 code and copies the chosen record
    ''' back into the same row. It exits when column 9 of the current row is empty or OpenHistory is
    ''' True. Before any dialog opens, gStr and the shared t fields are filled from columns 2, 3, 4,
    ''' 5, 15 and 13 of that row. The ElseIf chain takes the first range whose permission also
    ''' passes, and a code outside every range, or without its permission, opens nothing.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)    ' «„— «·ple  III
        On Error Resume Next
        If (DG.Item(9, DG.CurrentRow.Index).Value = "" Or OpenHistory = True) Then Exit Sub 'Ì ŚŽÕ —Ō «·› ś—… Ń·Ń ŃŃŌŹ
        Row = DG.CurrentRow.Index
        gStr = SNumInv
        tCode = DG.Item(2, Row).Value
        tName = DG.Item(3, Row).Value
        tGroup = DG.Item(4, Row).Value
        tCodeR = DG.Item(5, Row).Value
        tNoInv = DG.Item(15, Row).Value
        tCodeInv = Val(DG.Item(13, Row).Value)
        ' Codes 1 and 3 open FrmSLA11, 0 and 2 open FrmSLA12, 4 to 6 open FrmSLA13, 23 to 26 open
        ' FrmSLA61, 33 to 37 open FrmSLA70, and 51 to 52 open FrmSLA80. Val turns an empty column
        ' 13 into 0.
        If (Val(DG.Item(13, Row).Value) = 1 Or Val(DG.Item(13, Row).Value) = 3) And Users_CheckL(61) Then ' „‘ ś—«  ÷—Ķ ”ŌœŪ… ›ś« Ū— ÷—Ķ
            Dim FrmXXX As New FrmSLA11
            ' Column 17 goes into the dialog as its Tag and, after OK, is replaced from the
            ' dialog's LastDataBase text, so the next dialog opened for this row receives that
            ' value. When the text is not empty, GeneralConnection is called with DataName first.
            FrmXXX.Tag = DG.Item(17, Row).Value.ToString
            If FrmXXX.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                ' The record read is the one whose UUID sits in column 0 of the dialog grid's
                ' current row. Read_From_Invoices_Documents writes it into Row using SolM's value.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, FrmXXX.DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If FrmXXX.LastDataBase.Text = "" Then ' Ž‰ «Ō ﬁś·Ū
                    DG.Item(17, Row).Value = ""
                Else ' ŖŃ ś⁄ «Ō ﬁś·Ū
                    GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = FrmXXX.LastDataBase.Text
                End If
            End If
        ElseIf (Val(DG.Item(13, Row).Value) = 0 Or Val(DG.Item(13, Row).Value) = 2) And Users_CheckL(51) Then 'ś«ÕŌ
            Dim FrmXXX As New FrmSLA12
            FrmXXX.Tag = DG.Item(17, Row).Value.ToString
            If FrmXXX.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, FrmXXX.DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If FrmXXX.LastDataBase.Text = "" Then ' Ž‰ «Ō ﬁś·Ū
                    DG.Item(17, Row).Value = ""
                Else ' ŖŃ ś⁄ «Ō ﬁś·Ū
                    GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = FrmXXX.LastDataBase.Text
                End If
            End If
        ElseIf Val(DG.Item(13, Row).Value) >= 4 And Val(DG.Item(13, Row).Value) <= 6 And Users_CheckL(71) Then 'Ŕ—÷
            Dim FrmXXX As New FrmSLA13
            FrmXXX.Tag = DG.Item(17, Row).Value.ToString
            If FrmXXX.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, FrmXXX.DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If FrmXXX.LastDataBase.Text = "" Then ' Ž‰ «Ō ﬁś·Ū
                    DG.Item(17, Row).Value = ""
                Else ' ŖŃ ś⁄ «Ō ﬁś·Ū
                    GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = FrmXXX.LastDataBase.Text
                End If
            End If
        ElseIf Val(DG.Item(13, Row).Value) >= 23 And Val(DG.Item(13, Row).Value) <= 26 And Users_CheckL(121) Then '´„Ū⁄«  Õ—ﬂ¬  «·Ń“«Ž’Ś
            Dim FrmXXX As New FrmSLA61
            FrmXXX.Tag = DG.Item(17, Row).Value.ToString
            If FrmXXX.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, FrmXXX.DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If FrmXXX.LastDataBase.Text = "" Then ' Ž‰ «Ō ﬁś·Ū
                    DG.Item(17, Row).Value = ""
                Else ' ŖŃ ś⁄ «Ō ﬁś·Ū
                    GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = FrmXXX.LastDataBase.Text
                End If
            End If
        ElseIf Val(DG.Item(13, Row).Value) >= 33 And Val(DG.Item(13, Row).Value) <= 37 And Users_CheckL(121) Then '»Ū⁄ „Ō‘ —«
            Dim FrmXXX As New FrmSLA70
            FrmXXX.Tag = DG.Item(17, Row).Value.ToString
            If FrmXXX.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, FrmXXX.DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If FrmXXX.LastDataBase.Text = "" Then ' Ž‰ «Ō ﬁś·Ū
                    DG.Item(17, Row).Value = ""
                Else ' ŖŃ ś⁄ «Ō ﬁś·Ū
                    GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = FrmXXX.LastDataBase.Text
                End If
            End If
        ElseIf Val(DG.Item(13, Row).Value) >= 51 And Val(DG.Item(13, Row).Value) <= 52 And Users_EmpChk(81) Then ' „‘ ś—«  —Ž«»ŻŪ… ›ś« Ū— —Ž«»Ū
            Dim FrmXXX As New FrmSLA80
            ' Codes 51 and 52 become 0 and 1 in tCodeInv for this dialog, and its record comes
            ' from Stock_L instead of Stock_F.
            tCodeInv = Val(DG.Item(13, Row).Value) - 51
            FrmXXX.Tag = DG.Item(17, Row).Value.ToString
            If FrmXXX.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, FrmXXX.DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_L", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 3)
                If FrmXXX.LastDataBase.Text = "" Then ' Ž‰ «Ō ﬁś·Ū
                    DG.Item(17, Row).Value = ""
                Else ' ŖŃ ś⁄ «Ō ﬁś·Ū
                    GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = FrmXXX.LastDataBase.Text
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Activation_FrmSL1, but for ACC_K documents through FrmQLA5, with the same
    ''' column 9 and OpenHistory exit and a Users_CheckL(41) gate. tCode and tName are emptied,
    ''' columns 2 and 3 go to tMensure and tColor instead, and FoFo is set to 1 before the dialog
    ''' opens.
    ''' </summary>
    Private Sub Activation_FrmQL5(ByVal SNumDoc As String, ByVal Row As Integer)    ' «„— «·ple  
        On Error Resume Next
        If (DG.Item(9, DG.CurrentRow.Index).Value = "" Or OpenHistory = True) Then Exit Sub 'Ì ŚŽÕ —Ō «·› ś—… Ń·Ń ŃŃŌŹ
        If Users_CheckL(41) Then ' „‘ ś—«  ›Ū Ń≈–šū »ų—’Ń«— „·ś„Ū‘
            Dim FrmXXX As New FrmQLA5
            Row = DG.CurrentRow.Index
            gStr = SNumDoc
            tCode = ""
            tName = ""
            tMensure = DG.Item(2, Row).Value
            tColor = DG.Item(3, Row).Value
            tGroup = DG.Item(4, Row).Value
            tCodeR = DG.Item(5, Row).Value
            tNoInv = DG.Item(15, Row).Value
            ' tCodeInv is column 13 less 44, so a code of 45 becomes 1 and 46 becomes 2, while an
            ' empty column gives -44.
            tCodeInv = Val(DG.Item(13, Row).Value) - 44
            FoFo = 1 '«·«Ō ÷«›ś’ÕŹ <>1 
            FrmXXX.Tag = DG.Item(17, Row).Value.ToString
            If FrmXXX.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                ' On OK the chosen ACC_K record is written into the row, and column 17 is
                ' refreshed from LastDataBase as in the other document dialogs.
                Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(Convert.ToString(FrmXXX.DG.Item(0, FrmXXX.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_K", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 3)
                If FrmXXX.LastDataBase.Text = "" Then ' Ž‰ «Ō ﬁś·Ū
                    DG.Item(17, Row).Value = ""
                Else ' ŖŃ ś⁄ «Ō ﬁś·Ū
                    GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = FrmXXX.LastDataBase.Text
                End If
            End If
        End If
    End Sub

End Class
