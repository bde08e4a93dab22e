' Opens the chooser dialogs and in-cell editors of the FrmVELLANO13 form and turns what the user
' picks into grid rows. Each Activation_ routine shows a dialog modally, reads the chosen records
' through Read_To_DataSet and hands them to a Read_From_ helper, then recomputes totals. pEditGrid
' uses the grid, column and pressed key to choose an Activation_Item mode and what to preload: 1
' with an ACombo list, 2 with a Text box, 3 with a TDate value. The routines share the form-level
' DS, i, tCode and tName, and every routine except Ins_To_Flex2 runs under On Error Resume Next.
Imports System.IO.Compression
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when Users_CheckL(1) passes and OpenHistory is False. After a Yes or OK result,
    ''' the first column of the dialog grid's current row is read as the UUID of one ACC_A record.
    ''' That record is written into DG2 at its current row unless its NoName field is true. Row is
    ''' re-read from DG2's current row before it is used.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        ' With Resume Next, an error such as DG2 having no current row skips only that statement,
        ' so Row keeps the passed value and later steps still run.
        On Error Resume Next

        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim Fm01 As New FrmALE01
            tCode = ttCode
            tName = ttName
            i = Fm01.ShowDialog(Me)

            If i = vbYes Or i = vbOK Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                ' Single quotes in the UUID are doubled so the value stays inside the SQL string
                ' literal, e.g. ab'c becomes ab''c.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(Fm01.DG.Item(0, Fm01.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                ' DS is shared with the other routines, and clearing it leaves no ACC_A rows
                ' behind for the next reader.
                DS.Clear()
                ' Runs for every Yes or OK result, even when no record was found or NoName skipped
                ' the write.
                SumNumbers(2, False)
            End If
            Fm01.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Activation_FrmAL01, but it is gated by Users_EmpChk(71), reads ACC_B and calls
    ''' Read_From_ACC_B, which takes no money text.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next

        If Users_EmpChk(71) = True And OpenHistory = False Then
            Dim Fm04 As New FrmALE04
            tCode = ttCode
            tName = ttName
            i = Fm04.ShowDialog(Me)

            If i = vbYes Or i = vbOK Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(Fm04.DG.Item(0, Fm04.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills DG1 from FrmBLE1, after Tag goes to the dialog's Tag and ttGroup to tGroup. A Yes
    ''' result imports every StockAB row whose SSelect is X, in Code order. An OK result imports
    ''' each row selected in the dialog grid, looked up by the UUID in its first column.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer, ByVal Tag As Integer)
        On Error Resume Next

        If Users_CheckL(11) = True And OpenHistory = False Then
            Dim Fm1 As New FrmBLE1
            tCode = ttCode
            tName = ttName
            Fm1.Tag = Tag
            tGroup = ttGroup
            i = Fm1.ShowDialog(Me)

            If i = vbYes Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For n As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' n sits where the OK branch passes 0, because StockDS holds all records while
                    ' DS there holds one.
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, n, UUID)

                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                    ' Each record after the first goes into a freshly inserted row below the
                    ' previous one. For example, 3 records starting at row 5 land in rows 5, 6 and
                    ' 7, and no row is inserted after the last record.
                    If n < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row += 1
                        DG1.Rows.Insert(Row)
                        ' Moving the current cell keeps the next Sum_Qty and Read_From_Stock_A
                        ' call working on the new row in the same column.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' Lets pending window messages, such as repaints, run between records.
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = vbOK Then
                ' i now counts processed selections, so it is reset after holding the dialog
                ' result.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each dr As DataGridViewRow In Fm1.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(Convert.ToString(Fm1.DG.Item(0, dr.Index).Value), "'", "''") & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        ' i also counts selections whose UUID found no record. With 3 selections,
                        ' a row is inserted only after the first and second.
                        If i < Fm1.DG.SelectedRows.Count Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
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
    ''' Opens the cell editor for DG1 (Index 1) or DG2 (Index 2). Enter (13) and Escape (27) open
    ''' nothing. KeyCode 0 preloads the cell's value. Any other key starts the editor empty, and for
    ''' most columns the key is replayed through SendKeys via Key_Text.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Index = 1 Then
            ' These DG1 columns never get an editor: 13, 14 and 19 through 23.
            If Col = 13 Or Col = 14 Or (Col >= 19 And Col < 24) Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Code 0 (F2 from DG_KeyDown) opens the editor with the cell's current value. Any other key opens it
                ' empty and replays that key into it.
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf (Col = 17 Or Col = 18) And CodeInv = 4 Then
                        Activation_Item(1, 3)
                        If DG1.Item(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value
                        Else
                            TDate1.Value = DG1.Item(Col, Row).Value
                        End If
                    ElseIf Col = 17 And CodeInv <> 4 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 18 And CodeInv <> 4 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' {End} moves the caret past the preloaded text. It is skipped only for the
                    ' date picker on columns 17 and 18 when CodeInv is 4.
                    If Col <> 17 And Col <> 18 And CodeInv = 4 Then
                        SendKeys.Send("{End}")
                    ElseIf CodeInv <> 4 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Activation_Item(1, 2)
                        ' Any other key becomes the box's whole text directly, with the caret
                        ' placed after it, instead of going through SendKeys.
                        Text1.Text = KeyCode
                        Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 5 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf (Col = 17 Or Col = 18) And CodeInv = 4 Then
                        Activation_Item(1, 3)
                        If DG1.Item(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value
                        Else
                            TDate1.Value = DG1.Item(Col, Row).Value
                        End If
                    ElseIf Col = 17 And CodeInv <> 4 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 18 And CodeInv <> 4 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 has no blocked columns. Column 6 lists ACC_X notes, column 7 uses Read_SMoney,
            ' column 9 is the date column, and every other column uses the text box.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = DG2.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' Column 9 is the only DG2 editor that gets no {End}.
                    If Col <> 9 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = DG2.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes DG2, Inv_Rec and the form's current field values to Ins_To_Flex in one call. Numeric
    ''' boxes go through Val, so an empty box gives 0 and 12.5abc gives 12.5.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Flex(DG2, Inv_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), TotalGift, MVAT_Gift, SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
    End Sub
End Class
