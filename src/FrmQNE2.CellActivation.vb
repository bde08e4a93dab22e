' Edits cells of the DG grid in place and fills grid rows from modal selection dialogs.
' Activation_Item sets bDoNotEdit, records LastRow and LastCol, and lays one of three floating
' editors (ACombo1, Text1 or TDate) over the current cell. PSetCellValue later writes the visible
' editor's value back into the grid, hides that editor and clears bDoNotEdit. The Activation_Frm*
' methods put values in form-level fields such as tCode, tName, gStr and tCodeInv, show a dialog,
' and then load the chosen records through Read_To_DataSet into a DataSet, most often the shared
' DS. Read_From_ACC_A, Read_From_ACC_B or Read_From_Invoices_Documents then write those records
' into grid rows. Every method runs under On Error Resume Next, so a step that fails is skipped
' and the steps after it still run.
Imports System.Data.SqlClient
Imports Analog
Imports ACCOUNT.MdlConnection
Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the first visible editor is committed, checked in this order: Text1, then TDate, then
    ''' ACombo1. If no editor is visible, the only effect is that bDoNotEdit is cleared.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Int32, ByVal Row As Int32)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                ' Columns 0 and 1 form a pair. Both are zeroed before the edited one is written,
                ' so one amount replaces any value the row held in either column. For example,
                ' typing 50 in column 1 leaves column 0 at 0 and column 1 at 50.
                If Col < 2 Then
                    .Item(0, Row).Value = 0
                    .Item(1, Row).Value = 0

                    ' Typing "=" asks for a computed value. Both amount cells of this row are
                    ' zeroed and SumNumbers(False) is called before Betwen is read.
                    If Text1.Text = "=" Then
                        SumNumbers(False)
                        ' Betwen is used as it stands, rounded to Users_Digits places, when column
                        ' 7 or column 2 is empty or column 7 equals SMoney.Text. Otherwise it is
                        ' scaled by SolM and column 8. For example, with Betwen 100, SolM 1 and
                        ' column 8 at 4, Users_Check(33) True gives 100*1/4 = 25 and False gives
                        ' 100*4/1 = 400.
                        If (.Item(7, Row).Value = "") Or (.Item(2, Row).Value = "") Or (.Item(7, Row).Value = SMoney.Text) Then
                            Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            If Users_Check(33) = True Then
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                            Else
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                    End If

                    ' Val reads the leading number and ignores the rest, so "12abc" stores 12 and
                    ' text with no leading number stores 0. SumNumbers then recalculates with the
                    ' new value in place.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers(False)
                Else
                    ' Column 8 is written only when column 7 is not empty and the entry is
                    ' nonzero. If either check fails, the cell keeps its old value, but the editor
                    ' is still hidden below.
                    If Col = 8 Then
                        If .Item(7, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            SumNumbers(False)
                        End If
                    Else
                        ' Every other column passes the typed text, with the column and row, to
                        ' Check_Wafa, which is also the path the combo editor uses.
                        Check_Wafa(Text1.Text, Col, Row)
                    End If
                End If

                Text1.Visible = False
            ElseIf TDate.Visible Then
                ' When Check_For_Quarter returns True for the picked date, today's date is used
                ' instead. The cell stores the date as text with a four-digit year, then month and
                ' day, separated by slashes.
                If Check_For_Quarter(TDate.Value) Then
                    TDate.Value = Now.Date
                End If
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' This undoes the bDoNotEdit = True set in Activation_Item, whichever editor was
            ' committed.
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' A chooses the editor: 1 is the combo, 2 is the text box and 3 is the date picker. Any other
    ''' value only sets bDoNotEdit and records LastRow and LastCol. Each editor is sized to the
    ''' cell. The cell's display rectangle is relative to the grid, so DG.Left and DG.Top are added
    ''' to it before the editor is placed.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim i As Rectangle
        Dim x As DataGridViewCell

        ' The flag stays True until PSetCellValue commits the editor.
        bDoNotEdit = True
        ' LastRow and LastCol keep the cell being edited for later code, since DG.CurrentCell can
        ' move while the editor is open.
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 1 Then
            x = DG.CurrentCell
            i = DG.GetCellDisplayRectangle(x.ColumnIndex, x.RowIndex, True)

            ' The combo's length limit has no Else, so a column not listed here keeps whatever
            ' MaxLength was set the last time.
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
            ACombo1.Left = i.Left + DG.Left
            ACombo1.Top = i.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()

        ElseIf A = 2 Then
            x = DG.CurrentCell
            i = DG.GetCellDisplayRectangle(x.ColumnIndex, x.RowIndex, True)

            ' Unlike the combo, the text box always gets a limit: 12 for any column not listed.
            If LastCol = 2 Then
                Text1.MaxLength = 9
            ElseIf LastCol = 3 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 5 Then
                Text1.MaxLength = 255
            ElseIf LastCol = 10 Then
                Text1.MaxLength = 15
            Else
                Text1.MaxLength = 12
            End If

            Text1.Size = DG.CurrentCell.Size
            Text1.Left = i.Left + DG.Left
            Text1.Top = i.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            ' The date picker gets no length limit. Its value is formatted when PSetCellValue
            ' commits it.
            x = DG.CurrentCell
            i = DG.GetCellDisplayRectangle(x.ColumnIndex, x.RowIndex, True)

            TDate.Size = DG.CurrentCell.Size
            TDate.Left = i.Left + DG.Left
            TDate.Top = i.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when Users_CheckL(1) is True and OpenHistory is False. The dialog's result is held
    ''' in i. A result of 6 (DialogResult.Yes) loads every ACC_A row marked with SSelect = 'X'. A
    ''' result of 1 (DialogResult.OK) loads only the rows selected in the dialog's grid. The Row
    ''' argument is replaced by the current row index in both branches.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim F As FrmALE01 = New FrmALE01
            tCode = ttCode
            tName = ttName
            i = F.ShowDialog(Me)
            If i = 6 Then
                Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                ' Records come in Code order, and only those whose NoName converts to False are
                ' written into the grid.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", AccDS)
                Dim Wrote As Boolean = False
                For s As Int32 = 0 To AccDS.Tables("ACC_A").Rows.Count - 1
                    If AccDS.Tables("ACC_A").Rows.Item(s).Item("NoName").ToString() = False Then
                        ' A new line is inserted before each written row except the first.
                        ' The current line takes the first account and no blank line is left at
                        ' the end.
                        If Wrote Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows.Item(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                        Read_From_ACC_A(DG, Row, AccDS, SMoney.Text, s, 0)
                        Wrote = True
                    End If
                    ' DoEvents keeps the form responding to input while many records are written.
                    Application.DoEvents()
                Next
                DS.Clear()
                ' Totals are recalculated once, after every record has been written.
                SumNumbers(False)
                SomethingChanged()
            ElseIf i = 1 Then
                i = 0
                Row = DG.CurrentRow.Index
                ' i now counts the selections processed, so it can tell when the last selection is
                ' reached.
                For Each dr As DataGridViewRow In F.DG.SelectedRows
                    ' The UUID comes from column 0 of each selected dialog row. Single quotes are
                    ' doubled so that the value fits inside the SQL string literal.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(F.DG.Item(0, dr.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
                    i += 1
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows.Item(0).Item("NoName").ToString() = False Then
                            Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 0)
                            ' A row is inserted after each written record except the last
                            ' selection. With three selections starting at row r, the records go
                            ' to r, r+1 and r+2, and no row follows r+2. If a selection is skipped
                            ' by NoName, nothing is inserted, and the next record writes to the
                            ' same row.
                            If i < F.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows.Item(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is cleared on each pass so rows from an earlier query are not left in the
                    ' table, and row 0 is the record just fetched.
                    DS.Clear()
                    SumNumbers(False)
                Next
                SomethingChanged()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same steps as Activation_FrmAL01, but on table ACC_B. It is gated by
    ''' Users_EmpChk(71), and Read_From_ACC_B is not given SMoney. SumNumbers is not called.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) And OpenHistory = False Then
            Dim F As FrmALE04 = New FrmALE04
            tCode = ttCode
            tName = ttName
            i = F.ShowDialog(Me)
            If i = 6 Then
                Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", AccDS)
                For s As Int32 = 0 To AccDS.Tables("ACC_B").Rows.Count - 1
                    If AccDS.Tables("ACC_B").Rows.Item(s).Item("NoName").ToString() = False Then
                        Read_From_ACC_B(DG, Row, AccDS, s, 0)
                        ' In the Yes branch, a row is inserted after a written record unless s is
                        ' the last index of the table.
                        If s < AccDS.Tables("ACC_B").Rows.Count - 1 Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows.Item(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = 1 Then
                i = 0
                Row = DG.CurrentRow.Index
                For Each dr As DataGridViewRow In F.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(F.DG.Item(0, dr.Index).Value & "", "'", "''") & "'", "ACC_B", DS)
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If DS.Tables("ACC_B").Rows.Item(0).Item("NoName").ToString() = False Then
                            Read_From_ACC_B(DG, Row, DS, 0, 0)
                            If i < F.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows.Item(Row).Cells(DG.CurrentCell.ColumnIndex)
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
    ''' Does nothing when column 9 of the current row is empty or OpenHistory is True. Column 13
    ''' chooses the dialog and the permission it needs: 1 or 3 opens FrmSLE11 (61), 0 or 2 opens
    ''' FrmSLE12 (51), 4–6 opens FrmSLE13 (71), 23–26 opens FrmSLE61 (121), 33–37 opens FrmSLE70
    ''' (121), and 51–52 opens FrmSLE80 (Users_EmpChk 81). Any other code, or a missing permission,
    ''' leaves the row unchanged. An empty column 13 becomes 0 through Val.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Int32)
        On Error Resume Next
        If DG.Item(9, DG.CurrentRow.Index).Value = "" Or OpenHistory Then Exit Sub
        Row = DG.CurrentRow.Index
        gStr = SNumInv
        tCode = DG.Item(2, Row).Value
        tName = DG.Item(3, Row).Value
        tGroup = DG.Item(4, Row).Value
        tCodeR = DG.Item(5, Row).Value

        tNoInv = DG.Item(15, Row).Value
        tCodeInv = Val(DG.Item(13, Row).Value)
        If (Val(DG.Item(13, Row).Value) = 1 Or Val(DG.Item(13, Row).Value) = 3) And Users_CheckL(61) Then
            Dim F As New FrmSLE11
            ' Column 17 goes to the dialog through its Tag. After OK, column 17 is replaced by the
            ' dialog's LastDataBase text.
            F.Tag = DG.Item(17, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                ' The dialog's current row supplies the UUID. The matching Stock_F record is
                ' written back into the same grid row.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If F.LastDataBase.Text = "" Then
                    DG.Item(17, Row).Value = ""
                Else
                    ' When LastDataBase is not empty, GeneralConnection(DataName, False) is called
                    ' before column 17 stores the name.
                    Call GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = F.LastDataBase.Text
                End If
            End If
        ElseIf (Val(DG.Item(13, Row).Value) = 0 Or Val(DG.Item(13, Row).Value) = 2) And Users_CheckL(51) Then
            Dim F As New FrmSLE12
            F.Tag = DG.Item(17, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If F.LastDataBase.Text = "" Then
                    DG.Item(17, Row).Value = ""
                Else
                    Call GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = F.LastDataBase.Text
                End If
            End If
        ElseIf (Val(DG.Item(13, Row).Value) >= 4 And Val(DG.Item(13, Row).Value) <= 6) And Users_CheckL(71) Then
            Dim F As New FrmSLE13
            F.Tag = DG.Item(17, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If F.LastDataBase.Text = "" Then
                    DG.Item(17, Row).Value = ""
                Else
                    Call GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = F.LastDataBase.Text
                End If
            End If
        ElseIf (Val(DG.Item(13, Row).Value) >= 23 And Val(DG.Item(13, Row).Value) <= 26) And Users_CheckL(121) Then
            Dim F As New FrmSLE61
            F.Tag = DG.Item(17, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If F.LastDataBase.Text = "" Then
                    DG.Item(17, Row).Value = ""
                Else
                    Call GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = F.LastDataBase.Text
                End If
            End If
        ElseIf (Val(DG.Item(13, Row).Value) >= 33 And Val(DG.Item(13, Row).Value) <= 37) And Users_CheckL(121) Then
            Dim F As New FrmSLE70
            F.Tag = DG.Item(17, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                If F.LastDataBase.Text = "" Then
                    DG.Item(17, Row).Value = ""
                Else
                    Call GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = F.LastDataBase.Text
                End If
            End If
        ElseIf (Val(DG.Item(13, Row).Value) >= 51 And Val(DG.Item(13, Row).Value) <= 52) And Users_EmpChk(81) Then
            Dim F As New FrmSLE80
            ' Codes 51 and 52 become 0 and 1 in tCodeInv. This branch reads Stock_L instead of
            ' Stock_F.
            tCodeInv = Val(DG.Item(13, Row).Value) - 51
            F.Tag = DG.Item(17, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_L", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 3)
                If F.LastDataBase.Text = "" Then
                    DG.Item(17, Row).Value = ""
                Else
                    Call GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = F.LastDataBase.Text
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same gate and write-back as Activation_FrmSL1, with one dialog and table ACC_K. It
    ''' requires Users_CheckL(41) and does not check the range of column 13. tCode and tName are
    ''' cleared, and columns 2 and 3 go to tMensure and tColor.
    ''' </summary>
    Private Sub Activation_FrmQL5(ByVal SNumDoc As String, ByVal Row As Int32)
        On Error Resume Next
        If DG.Item(9, DG.CurrentRow.Index).Value = "" Or OpenHistory Then Exit Sub
        If Users_CheckL(41) Then
            Dim F As FrmQLE5 = New FrmQLE5
            Row = DG.CurrentRow.Index
            gStr = SNumDoc
            tCode = ""
            tName = ""
            tMensure = DG.Item(2, Row).Value
            tColor = DG.Item(3, Row).Value
            tGroup = DG.Item(4, Row).Value
            tCodeR = DG.Item(5, Row).Value
            tNoInv = DG.Item(15, Row).Value
            ' Column 13 is shifted down by 44, so code 45 becomes 1 and code 44 becomes 0.
            tCodeInv = Val(DG.Item(13, Row).Value) - 44
            FoFo = 1
            F.Tag = DG.Item(17, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_K", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 3)
                If F.LastDataBase.Text = "" Then
                    DG.Item(17, Row).Value = ""
                Else
                    Call GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = F.LastDataBase.Text
                End If
            End If
        End If
    End Sub
End Class
