' Connects the two invoice grids to picker dialogs and to the in-place cell editors. Each
' Activation_ method fills the shared fields tCode, tName and, for stock, tGroup, then shows a
' picker modally. When the picker returns Yes or OK, the method loads the chosen record by UUID
' and passes it to a Read_From_ routine that fills the current grid row. It then clears DS and
' calls SumNumbers or SomethingChanged. pEditGrid sends a keystroke in a DG1 or DG2 cell to a
' combo, text or date editor, chosen by column. Ins_To_Flex2 passes the form's current totals and
' header fields to Ins_To_Flex for DG2.
Imports System.Data.OleDb
Imports System.Math
Imports System.Drawing.Printing
Imports System.Net.Dns

Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    ' أذون إضافة و صرف  
    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)
        ' With On Error Resume Next, a failing step does not stop the method; the next line runs
        ' anyway, so later steps can meet an empty DS or an unset row.
        On Error Resume Next
        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim FrmAL01 As New FrmALA01

            ' These form-level fields are set before ShowDialog, so anything that reads them while
            ' the picker is open sees this call's code and name.
            tCode = ttCode
            tName = ttName

            ' i keeps the dialog result; both vbYes and vbOK count as accepting a record.
            i = FrmAL01.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then
                ' The Row argument is overwritten here, so the target is always DG2's current row
                ' whatever the caller passed.
                Row = DG2.CurrentRow.Index

                Call SomethingChanged()
                ' Column 0 of the picker's current row holds the UUID. Single quotes are doubled
                ' so the value stays inside the SQL literal, e.g. ab'c becomes ab''c.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Convert.ToString(FrmAL01.DG(0, FrmAL01.DG.CurrentRow.Index).Value).Replace("'", "''") & "'", "ACC_A", DS)

                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' NoName is read as text and converted with CBool, so "True" skips the record
                    ' and "False" lets it fill the row.
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Call Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If

                ' DS is shared, so it is cleared after use; otherwise the next lookup's Rows(0)
                ' could still be this record.
                DS.Clear()
                ' Totals are recomputed only after the new DG2 row is in place.
                Call SumNumbers(2, False)
            End If
            FrmAL01.Dispose()
        End If
    End Sub

    ' فواتير المشتريات و الإرتجاع
    Private Sub Activation_FrmAL04(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        ' The same pattern as Activation_FrmAL01, but gated by Users_EmpChk(71), and the record
        ' comes from ACC_B.
        If Users_EmpChk(71) = True And OpenHistory = False Then
            Dim FrmAL04 As New FrmALA04

            tCode = ttCode
            tName = ttName

            i = FrmAL04.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then
                Row = DG2.CurrentRow.Index

                Call SomethingChanged()

                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Convert.ToString(FrmAL04.DG(0, FrmAL04.DG.CurrentRow.Index).Value).Replace("'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                        ' Unlike Read_From_ACC_A, no currency text is passed here.
                        Call Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                End If

                DS.Clear()
                Call SumNumbers(2, False)
            End If
        End If
    End Sub

    ' Big Buy
    Private Sub Activation_FrmBL1(ttCode As String, ttName As String, ttGroup As String, Row As Integer, Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True And OpenHistory = False Then
            Dim FrmBol As New FrmBLA1

            tCode = ttCode
            tName = ttName

            ' The caller's Tag value reaches the picker through the form's Tag property.
            FrmBol.Tag = Tag

            tGroup = ttGroup
            i = FrmBol.ShowDialog(Me)

            ' vbYes imports every StockAB row whose SSelect is 'X', ordered by Code; vbOK imports
            ' only the rows selected in the picker grid.
            If i = vbYes Then
                Row = DG1.CurrentRow.Index

                ' A local StockDS holds the marked rows, and j tells Read_From_Stock_A which row
                ' to read.
                Dim StockDS As New DataSet
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For j As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    Call Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, j, UUID)

                    Call Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                    ' A row is inserted only between items, never after the last. Three marked
                    ' rows starting at row 5 fill rows 5, 6 and 7 with no blank row after them.
                    If j < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If

                    ' DoEvents lets the form repaint and handle events between items, so grid
                    ' events can fire in the middle of the loop.
                    System.Windows.Forms.Application.DoEvents()
                Next
                DS.Clear()

                Call SomethingChanged()
            Else
                If i = vbOK Then
                    ' i is reused as a count of processed selections, so it must be reset from the
                    ' dialog result.
                    i = 0
                    Row = DG1.CurrentRow.Index

                    For Each item As DataGridViewRow In FrmBol.DG.SelectedRows
                        ' Each selected picker row gets its own UUID query into DS, which is
                        ' cleared at the end of each pass.
                        Call Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Convert.ToString(FrmBol.DG(0, item.Index).Value).Replace("'", "''") & "'", "StockAB", DS)
                        i += 1

                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            Call Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)

                            Call Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                            ' i counts every selection, including ones whose lookup found nothing,
                            ' and is compared with SelectedRows.Count to decide whether a
                            ' following row is needed.
                            If i < FrmBol.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If

                            System.Windows.Forms.Application.DoEvents()
                        End If

                        DS.Clear()
                    Next item

                    Call SomethingChanged()
                End If
            End If
        End If
    End Sub

    ' Edit Grid
    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        ' Index chooses the grid: 1 for DG1 and 2 for DG2. Col and Row give the cell being edited.
        On Error Resume Next

        If Index = 1 Then
            ' Columns 13, 14 and 19 to 23 of DG1 never open an editor.
            If (Col = 13 Or Col = 14) Or (Col >= 19 And Col < 24) Then Exit Sub

            ' Enter (13) and Escape (27) open nothing.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                If Asc(KeyCode) = 0 Then ' الضغط على زر F2
                    ' On this path the editor starts with the cell's current value; on the
                    ' typed-key path below, the editor is cleared and the key is replayed.
                    If Col = 0 Then
                        Call Read_Stock(ACombo1)
                        ' The second argument picks the editor, as the values set after each call
                        ' show: 1 for ACombo1, 2 for Text1, 3 for TDate1.
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 1 Then
                        Call Read_SGroup(ACombo1)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 5 And Users_Check(35) = True Then
                        Call Read_Text(ACombo1, "Stock_G", "Mensure")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Call Read_Text(ACombo1, "Stock_G", "Color")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        ' Serial and Date1/Date2 choices come from the item code in column 2 of
                        ' the same row, so that column should be filled first.
                        Call Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 9 Then
                        Call Read_Type(ACombo1, DG1(2, Row).Value)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf (Col = 17 Or Col = 18) And CodeInv = 4 Then
                        Call Activation_Item(1, 3)
                        If DG1(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value
                        Else
                            TDate1.Value = DG1(Col, Row).Value
                        End If

                    ElseIf Col = 17 And Not CodeInv = 4 And Users_Check(35) = True Then
                        Call Read_Special(ACombo1, DG1(2, Row).Value, "Date1")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 18 And Not CodeInv = 4 And Users_Check(35) = True Then
                        Call Read_Special(ACombo1, DG1(2, Row).Value, "Date2")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    Else
                        Call Activation_Item(1, 2)
                        Text1.Text = DG1(Col, Row).Value
                    End If

                    ' {End} moves the caret after the loaded text. It is sent in every case except
                    ' the date columns when CodeInv is 4.
                    If Not Col = 17 And Not Col = 18 And CodeInv = 4 Then
                        SendKeys.Send("{End}")
                    ElseIf Not CodeInv = 4 Then
                        SendKeys.Send("{End}")
                    End If

                Else
                    If Col = 0 Then
                        Call Read_Stock(ACombo1)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""

                        ' Key_Text turns the typed character into SendKeys text, so the first
                        ' keystroke lands in the new editor.
                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 1 Then
                        Call Read_SGroup(ACombo1)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Call Activation_Item(1, 2)
                        Text1.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")

                    ElseIf Col = 4 And Not Asc(KeyCode) = 22 Then
                        Call Activation_Item(1, 2)
                        Text1.Text = KeyCode
                        Text1.SelectionStart = Text1.Text.Length

                    ElseIf Col = 5 And Users_Check(35) = True Then
                        Call Read_Text(ACombo1, "Stock_G", "Mensure")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Call Read_Text(ACombo1, "Stock_G", "Color")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        Call Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 9 Then
                        Call Read_Type(ACombo1, DG1(2, Row).Value)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf (Col = 17 Or Col = 18) And CodeInv = 4 Then
                        Call Activation_Item(1, 3)

                        If DG1(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value
                        Else
                            TDate1.Value = DG1(Col, Row).Value
                        End If

                    ElseIf Col = 17 And Not CodeInv = 4 And Users_Check(35) = True Then
                        Call Read_Special(ACombo1, DG1(2, Row).Value, "Date1")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 18 And Not CodeInv = 4 And Users_Check(35) = True Then
                        Call Read_Special(ACombo1, DG1(2, Row).Value, "Date2")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    Else
                        Call Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))

                        SendKeys.Send("{End}")
                    End If
                End If
            End If

        ElseIf Index = 2 Then
            ' In DG2, column 6 uses the ACC_X Note list, column 7 uses the currency list, column 9
            ' uses a date picker, and every other column uses Text2.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 6 Then
                        Call Read_Text(ACombo2, "ACC_X", "Note")
                        Call Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value

                    ElseIf Col = 7 Then
                        Call Read_SMoney(ACombo2)
                        Call Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value

                    ElseIf Col = 9 Then
                        Call Activation_Item(2, 3)

                        If DG2(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = DG2(Col, Row).Value
                        End If

                    Else
                        Call Activation_Item(2, 2)
                        Text2.Text = DG2(Col, Row).Value
                    End If

                    ' Column 9 gets no {End}, because TDate2 has no text caret.
                    If Not Col = 9 Then
                        SendKeys.Send("{End}")
                    End If

                Else
                    If Col = 6 Then
                        Call Read_Text(ACombo2, "ACC_X", "Note")
                        Call Activation_Item(2, 1)
                        ACombo2.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 7 Then
                        Call Read_SMoney(ACombo2)
                        Call Activation_Item(2, 1)
                        ACombo2.Text = ""

                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 9 Then
                        Call Activation_Item(2, 3)

                        If DG2(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = DG2(Col, Row).Value
                        End If

                    Else
                        Call Activation_Item(2, 2)

                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))

                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub Ins_To_Flex2()
        ' Val turns each numeric text box into a number, so a blank box gives 0; the rest of the
        ' form's state goes through unchanged.
        Call Ins_To_Flex(DG2, Inv_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), TotalGift, MVAT_Gift, SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
    End Sub

End Class
