' Places floating editors over grid cells, runs picker dialogs that fill grid rows, loads a stored
' header into the form's controls, and checks whether an invoice number already belongs to another
' record. Key presses on DG1 or DG2 reach pEditGrid, which loads a combo's list through a Read_*
' helper, calls Activation_Item to size, place and focus the editor, and then seeds the editor
' with the cell value or replays the typed key. The pickers pass their input to the dialogs
' through the form-level fields tCode, tName and tGroup before ShowDialog. They share the
' form-level DataSet DS with Fill_Card and Is_Older, and each of them clears it after reading.
' Fill_Card keeps dano False while it fills the controls and resets IsChanged once loading is
' done.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index picks the grid (1 = DG1, 2 = DG2) and A picks the editor: 1 combo, 2 text box, and 3 a
    ''' date picker, which exists for DG1 only. For any other value, LastRow, LastCol and bDoNotEdit
    ''' are still set but no editor is shown. The editor's position is the cell's display rectangle
    ''' plus the grid's offset, so a cell at (40,20) in a grid at (10,100) puts the editor at
    ''' (50,120).
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        ' If there is no current cell or a call fails, the failing statement is skipped and the
        ' next one runs, so the editor can end up partly set up.
        On Error Resume Next
        ' bDoNotEdit is set to True here on every call and is never reset in this method.
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex

            If A = 1 Then
                With DG1.CurrentCell
                    Dim r As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex,
                        .RowIndex, True)
                    ' There is no Else branch, so an unlisted column such as 2 keeps whatever
                    ' MaxLength the combo was given on its previous activation.
                    If LastCol = 0 Or LastCol = 1 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 5 Or LastCol = 6 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 7 Then
                        ACombo1.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 10
                    End If
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = r.Left + DG1.Left
                    ACombo1.Top = r.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim r As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex,
                        .RowIndex, True)
                    ' Unlike the combo branch, the text box always gets a limit: any column not
                    ' listed falls to 12.
                    If LastCol = 2 Then
                        Text1.MaxLength = 20
                    ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or
                        LastCol = 12 Then
                        Text1.MaxLength = 50
                    ElseIf LastCol = 4 Or LastCol = 7 Then
                        Text1.MaxLength = 30
                    Else
                        Text1.MaxLength = 12
                    End If
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = r.Left + DG1.Left
                    Text1.Top = r.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then
                ' The date picker gets no length limit and no value here; pEditGrid sets its value
                ' after this call.
                With DG1.CurrentCell
                    Dim r As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex,
                        .RowIndex, True)
                    TDate1.Size = DG1.CurrentCell.Size
                    TDate1.Left = r.Left + DG1.Left
                    TDate1.Top = r.Top + DG1.Top
                    TDate1.BackColor = DG1.CurrentCell.Style.BackColor
                    TDate1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    TDate1.Visible = True
                    TDate1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex

            If A = 1 Then
                With DG2.CurrentCell
                    Dim r As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex,
                        .RowIndex, True)
                    ' Only columns 6 and 7 set a limit, so any other column keeps the previous
                    ' MaxLength of ACombo2.
                    If LastCol = 6 Then
                        ACombo2.MaxLength = 255
                    ElseIf LastCol = 7 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = r.Left + DG2.Left
                    ACombo2.Top = r.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim r As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex,
                        .RowIndex, True)
                    ' Every DG2 column gets a text limit, and unlisted columns get 12.
                    If LastCol = 2 Then
                        Text2.MaxLength = 9
                    ElseIf LastCol = 3 Then
                        Text2.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        Text2.MaxLength = 20
                    ElseIf LastCol = 5 Then
                        Text2.MaxLength = 255
                    Else
                        Text2.MaxLength = 12
                    End If
                    Text2.Size = DG2.CurrentCell.Size
                    Text2.Left = r.Left + DG2.Left
                    Text2.Top = r.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        End If

    End Sub
    ''' <summary>
    ''' The account picker runs only when Users_CheckL(1) is true and OpenHistory is off. The code
    ''' and name reach the dialog through tCode and tName, which are set before ShowDialog.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim F As New FrmALA01
            tCode = ttCode
            tName = ttName
            i = F.ShowDialog(Me)

            ' The value 6 equals DialogResult.Yes, so both a Yes and an OK result accept the
            ' choice.
            If i = 6 Or i = vbOK Then
                Row = DG2.CurrentRow.Index
                ' The UUID comes from the first column of the dialog grid's current row, with
                ' apostrophes doubled so it stays inside the SQL string literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" &
                             Replace(Convert.ToString(F.DG(0, F.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' The account is copied into the DG2 row only when its NoName field does not
                    ' convert to True.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                ' Clear empties DS's rows but keeps its tables, so the next Read_To_DataSet starts
                ' with no leftover rows.
                DS.Clear()
                SumNumbers(2, False)
                SomethingChanged()
            End If
            F.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' The item picker has two outcomes. Yes imports every StockAB row marked SSelect = 'X',
    ''' ordered by Code. OK imports each row selected in the dialog grid, looked up by UUID. Tag
    ''' goes to the dialog through F.Tag, and tGroup is set along with tCode and tName.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String,
                                  ByVal ttGroup As String, ByVal Row As Integer,
                                  ByVal Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True And OpenHistory = False Then
            Dim F As New FrmBLA1
            tCode = ttCode
            tName = ttName
            F.Tag = Tag
            tGroup = ttGroup
            i = F.ShowDialog(Me)

            If i = vbYes Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' " &
                          "Order By [Code]", "StockAB", StockDS)
                ' Items go in from the current row downward. For three items starting at row 4:
                ' fill 4, insert 5, fill 5, insert 6, fill 6, so the row that was at 5 ends at 7.
                For j As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' The whole StockDS is passed with the index j, which tells Read_From_Stock_A
                    ' which item row to use.
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Users_Stock, SCode.Text,
                                         Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, SSend.SelectedIndex, j, UUID)

                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    ' A new row is inserted after every item except the last.
                    If j < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the grid repaint during a long import, but it also lets other
                    ' event handlers run in the middle of the loop.
                    Application.DoEvents()
                Next j
                DS.Clear()
                SomethingChanged()

            ElseIf i = vbOK Then
                ' i is reused here to count the selected rows handled so far, including rows whose
                ' UUID lookup returns nothing.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each R As DataGridViewRow In F.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" &
                               Replace(Convert.ToString(F.DG(0, R.Index).Value), "'", "''") & "'", "StockAB", DS)
                    i = i + 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Users_Stock, SCode.Text,
                                             Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)

                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        ' As in the Yes branch, no row is added after the last selected item.
                        If i < F.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is cleared inside the loop so each UUID lookup sees only its own row.
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            F.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Opens the in-cell editor for a key pressed on DG1 (Index 1) or DG2 (Index 2). Codes 13 and
    ''' 27 (Enter, Escape) open nothing. Code 0 (F2) opens the editor with the cell's current value.
    ''' Any other key opens it empty and replays the key into it.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char,
                          ByVal Col As Integer, ByVal Row As Integer)
        ' Because of Resume Next, a cell value that cannot be assigned to an editor leaves the
        ' editor shown with its previous or empty content.
        On Error Resume Next
        If Index = 1 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    ' Columns 5 and 6 need permission 35, and column 7 needs both 11 and 35.
                    ' Without them, these columns fall through to the plain text box in the Else
                    ' branch.
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ' The list is loaded first and the editor positioned second; the cell
                        ' value is set last so it shows in the filled combo.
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

                    ElseIf Col = 7 And Users_Check(11) = True _
                        And Users_Check(35) = True Then
                        ' The serial list depends on column 2 of the same row, so it is rebuilt on
                        ' every activation.
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value

                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value

                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(1, 3)
                        ' An empty date cell opens the picker at the form's own date, SDate.
                        If DG1.Item(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value
                        Else
                            TDate1.Value = DG1.Item(Col, Row).Value
                        End If

                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value

                    End If

                    ' {End} moves the caret behind the loaded text. It is skipped for the date
                    ' columns, where it would act on the picker instead.
                    If Col <> 13 And Col <> 14 Then
                        SendKeys.Send("{End}")
                    End If

                Else
                    ' The editor opens empty and the key is replayed through SendKeys into the
                    ' control that now has focus, so the key becomes its first input.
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

                    ElseIf Col = 7 And Users_Check(11) = True _
                        And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(1, 3)
                        If DG1.Item(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value
                        Else
                            TDate1.Value = DG1.Item(Col, Row).Value
                        End If

                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If

                End If
            End If
        ElseIf Index = 2 Then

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


                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value

                    End If

                    ' On DG2 only column 9 skips {End}. It opens the text box like any other
                    ' unlisted column.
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
    Private Sub Ins_To_Flex2()
        ' DG2 and Temp_Inv_Rec are passed with the header values: total, customer code and name,
        ' currency, exchange rate, date and invoice number. The remaining arguments are fixed as
        ' zeros, empty strings and False.
        Ins_To_Flex(DG2, Temp_Inv_Rec, CodeInv, False, Val(Total.Text),
                             0, 0, 0, 0, 0, 0, SCode.Text, SName.Text, "", "", "", "", SMoney.Text,
                             Val(SolM.Text), SDate.Value, NumInv.Text, UUID, False)

    End Sub
    ''' <summary>
    ''' Resets the header controls to defaults, then either fills them from the stored Stock_F row
    ''' or gets a new number for a record that does not exist yet. MR True also resets the customer,
    ''' currency and sale-type fields.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' dano stays False until all controls are filled and is set back to True afterward.
        dano = False
        Note.Text = ""
        SDate.Value = Now.Date
        Audit.Checked = False
        Send.Checked = Users_Check(12)
        SP.Checked = Users_Check(19)
        SSend.SelectedIndex = 0
        PayE = "Cash"
        RMoney10.Checked = Users_Check(12)
        NoInv = OperationType1(13)
        NumQ = 0
        NumB = 0
        NumRec = 0

        If MR = True Then
            SCode.Text = ""
            TPayE.Text = Users_PartName
            NumCode = ""
            SName.Text = ""
            TSale.SelectedIndex = 18
            SCode.Text = Users_CFPeriod
            SMoney.Text = Users_Money
        End If

        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'",
                            "Stock_F", DS)
        Else
            ' In history mode the read has no UUID filter, so the first row of whatever the
            ' history data holds is used.
            Read_To_His_DataSet("SELECT * FROM [Stock_F]",
                            "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0)("PayE").ToString
            ' The column mapping is crossed: NumQ takes the NumRec column, while NumRec takes the
            ' Number column.
            NumQ = DS.Tables("Stock_F").Rows(0)("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0)("Number").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0)("CodeInv").ToString

            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0)("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSale").ToString
            SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0)("SSend").ToString)
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0)("Send").ToString

            ' Mid is 1-based, so this reads the tenth character of RMoney. For example,
            ' "0000000001" checks RMoney10.
            If Mid(DS.Tables("Stock_F").Rows(0)("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If

            Me.Text = TWarehouses03(0) + " / " _
               + DS.Tables("Stock_F").Rows(0)("UserName").ToString _
               + " - " + DS.Tables("Stock_F").Rows(0)("NumB").ToString

        Else
            ' When no stored row exists, Read_NumB_StockF is called with CodeInv and NoInv to get
            ' the number for the new record.
            Read_NumB_StockF(CodeInv, NoInv, "", "000000", NumB, NumInv.Text)

            Me.Text = TWarehouses03(0) + " / " + Users_UserName _
              + " - " + LCommand(2)
        End If

        DS.Clear()
        dano = True
        ' The grids are refreshed and summed whenever MR is True, or when permission 24 is not
        ' granted.
        If MR = True Or Users_Check(24) = False Then
            Ref(1)
            SumNumbers(1, False)
            Ref(2)
            SumNumbers(2, False)
        End If
        ' NewEdit is passed its own current value, and the call's result replaces it.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 4, RMoney10.Checked, TPayE.Text, True)

        ' IsChanged is cleared after every control is set, so a freshly loaded record starts out
        ' unchanged.
        IsChanged = False
        Majed()

    End Sub

    ''' <summary>
    ''' Sets Ok to True when no record has this NoInv and NumInv pair, or when the first one found
    ''' is the record being edited (its Number equals NumRec). For example, invoice 105 held by
    ''' Number 7 while editing record 7 gives True; the same invoice while editing record 9 gives
    ''' False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & _
                     Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0)("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0)("Number").ToString <> NumRec Then
            Ok = False
        End If

        ' Only the Stock_F table is cleared, not the whole DS.
        DS.Tables("Stock_F").Clear()
    End Sub

End Class
