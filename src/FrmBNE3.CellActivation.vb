' Partial form class whose code places a floating editor over the current cell of one of two
' grids, opens picker dialogs that fill grid rows, and loads a record header from the Stock_F
' table. pEditGrid turns a keystroke into the right editor for a column: it fills a list where
' needed, calls Activation_Item to size and place the editor, then loads the cell's value or
' replays the key with SendKeys. Activation_FrmAL01 and Activation_FrmBL1 hand tCode, tName and
' tGroup to a modal dialog through form-level fields, then read the chosen rows by UUID into DG2
' or DG1. Fill_Card clears dano while it loads and sets it again afterwards, and it resets
' IsChanged only after the grids are refreshed. Every routine shares the form-level DS dataset and
' clears it after each read.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

#Region "Constant"


#End Region ' Constant

    ' Sub
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        ' On Error Resume Next skips any failing line and goes on, so a grid with no current cell
        ' leaves the editor partly set up instead of raising an error.
        On Error Resume Next

        ' Sets bDoNotEdit before the editor takes focus; the rest of the form reads this flag.
        bDoNotEdit = True
        ' Index picks the grid: 1 is DG1 and 2 is DG2. A picks the editor: 1 is the combo, 2 is
        ' the text box and 3 is the date picker, which only DG1 has.
        If Index = 1 Then
            ' LastRow and LastCol record which cell the editor belongs to, so the edited value can
            ' later be written back to that cell.
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    Dim Rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only columns 0, 1, 5, 6, 7 and 9 set a limit. Any other column keeps
                    ' whatever MaxLength the combo was last given.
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
                    ' GetCellDisplayRectangle is relative to the grid, so adding the grid's Left
                    ' and Top puts the editor over the cell in the grid's parent. For example, a
                    ' cell at (40, 22) in a grid at (10, 100) puts the editor at (50, 122).
                    ACombo1.Left = Rec.Left + DG1.Left
                    ACombo1.Top = Rec.Top + DG1.Top
                    ' Copying the cell's colours makes the floating editor look like the cell it
                    ' covers.
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim Rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Text box limits for DG1: column 2 takes 20 characters, 3 and 12 take 50, 4
                    ' and 7 take 30, and every other column falls back to 12.
                    If LastCol = 2 Then
                        Text1.MaxLength = 20
                    ElseIf LastCol = 3 Or LastCol = 12 Then
                        Text1.MaxLength = 50
                    ElseIf LastCol = 4 Or LastCol = 7 Then
                        Text1.MaxLength = 30
                    Else
                        Text1.MaxLength = 12
                    End If
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = Rec.Left + DG1.Left
                    Text1.Top = Rec.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then
                With DG1.CurrentCell
                    Dim Rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate1.Size = DG1.CurrentCell.Size
                    TDate1.Left = Rec.Left + DG1.Left
                    TDate1.Top = Rec.Top + DG1.Top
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
                    Dim Rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' On DG2 only columns 6 and 7 set the combo limit, to 255 and 25. Other
                    ' columns keep the previous value.
                    If LastCol = 6 Then
                        ACombo2.MaxLength = 255
                    ElseIf LastCol = 7 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = Rec.Left + DG2.Left
                    ACombo2.Top = Rec.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim Rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Text box limits for DG2: column 2 takes 9, 3 takes 50, 4 takes 20, 5 takes
                    ' 255, and any other column takes 12.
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
                    Text2.Left = Rec.Left + DG2.Left
                    Text2.Top = Rec.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        End If
    End Sub

    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next

        ' Runs only when Users_CheckL(1) is true and the form is not showing history data.
        If Users_CheckL(1) And OpenHistory = False Then
            Dim tFrmDL As New FrmALE01
            ' tCode and tName are form-level fields, set before the dialog opens.
            tCode = ttCode
            tName = ttName
            i = tFrmDL.ShowDialog(Me)
            ' 6 and 1 are the numeric values of DialogResult.Yes and DialogResult.OK, and both
            ' accept the selection.
            If i = 6 Or i = 1 Then
                ' The Row argument is replaced here by DG2's current row, so the value the caller
                ' passed is never used.
                Row = DG2.CurrentRow.Index
                ' Looks up the record whose UUID is in column 0 of the dialog grid's current row.
                ' Single quotes are doubled so the value stays one SQL string literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(tFrmDL.DG(0, tFrmDL.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' The row is filled only when the record's NoName flag is false. Records
                    ' flagged NoName change nothing in the grid.
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then Call Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                End If
                ' Clearing the shared DS lets the next Read_To_DataSet start from an empty ACC_A
                ' table.
                DS.Clear()
                Call SumNumbers(2, False)
                SomethingChanged()
            End If
            tFrmDL.Dispose()
        End If
    End Sub

    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer, ByVal Tag As Integer)
        On Error Resume Next

        ' Needs Users_CheckL(11) and no history view. ttGroup and Tag go to the dialog through
        ' tGroup and its Tag property.
        If Users_CheckL(11) And OpenHistory = False Then
            Dim tFrmDL As New FrmBLE1
            tCode = ttCode
            tName = ttName
            tFrmDL.Tag = Tag
            tGroup = ttGroup
            i = tFrmDL.ShowDialog(Me)
            ' Yes (6) means "take every row marked SSelect = 'X'", and OK (1) means "take the rows
            ' selected in the dialog grid".
            If i = 6 Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                ' A local StockDS holds the marked rows, so the shared DS stays free. Ordering by
                ' Code sets the order of the rows in DG1.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For s As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' s tells Read_From_Stock_A which StockDS row to copy into grid row Row.
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Users_Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, SSend.SelectedIndex, s, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    ' A new row is inserted only between items, so no empty row is left after the
                    ' last one. Three marked items starting at row 4 fill rows 4, 5 and 6 and
                    ' insert two rows.
                    If s < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        ' Moves the current cell to the new row in the same column, because
                        ' Sum_Qty and the next pass read DG1.CurrentCell.ColumnIndex.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the form repaint and handle input between rows of a long
                    ' insert.
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = 1 Then
                ' i now counts processed selections, so the last one can be told apart and no
                ' extra row is inserted after it.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each item As DataGridViewRow In tFrmDL.DG.SelectedRows
                    ' Each selected dialog row is read by its UUID on its own, so DS holds one
                    ' StockAB row at a time and index 0 is passed below.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(Convert.ToString(tFrmDL.DG(0, item.Index).Value), "'", "''") & "'", "StockAB", DS)
                    i += 1
                    ' A UUID that is no longer found fills no row and inserts none, yet it still
                    ' counts in i.
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Users_Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        If i < tFrmDL.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is cleared inside the loop so that each lookup sees only its own row.
                    DS.Clear()
                Next item
                SomethingChanged()
            End If
            tFrmDL.Dispose()
        End If
    End Sub

    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        '****************************************************
        If Index = 1 Then
            ' Enter (13) and Escape (27) never open an editor.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Code 0 (F2) opens the editor loaded with the cell's current value.
                If Asc(KeyCode) = 0 Then   ' F2
                    ' F2 branch for DG1: fill the combo's list for the column, place the editor,
                    ' then show the cell's current value.
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(Index, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(Index, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(Index, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(Index, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                        Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                        Activation_Item(Index, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1(2, Row).Value)
                        Activation_Item(Index, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(Index, 3)
                        ' A blank date cell starts the picker at the document date SDate.
                        ' Otherwise the cell text is parsed with CDate.
                        If DG1(Col, Row).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = CDate(DG1(Col, Row).Value)
                    Else
                        Activation_Item(Index, 2)
                        Text1.Text = DG1(Col, Row).Value
                    End If
                    ' Sends End so the caret sits after the loaded text. Date columns are skipped
                    ' because the picker has no such caret.
                    If Col <> 13 And Col <> 14 Then SendKeys.Send("{End}")
                Else
                    ' Any key other than F2 opens the editor empty and replays the key with
                    ' SendKeys, so the first keystroke lands in the editor.
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(Index, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(Index, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then ' ^V
                        Activation_Item(Index, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then ' ^V
                        ' Any other key in column 4 is written straight into the text box and the
                        ' caret is set after it, with no SendKeys.
                        Activation_Item(Index, 2)
                        Text1.Text = (KeyCode)
                        Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 5 And Users_Check(35) Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(Index, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 And Users_Check(35) Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(Index, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                        Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                        Activation_Item(Index, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1(2, Row).Value)
                        Activation_Item(Index, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(Index, 3)
                        If DG1(Col, Row).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = CDate(DG1(Col, Row).Value)
                    Else
                        Activation_Item(Index, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If

            End If

        ElseIf Index = 2 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Same F2 rule for DG2: column 6 lists Note values from ACC_X, column 7 lists
                ' currencies, and every other column uses Text2.
                If Asc(KeyCode) = 0 Then   ' F2
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(Index, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(Index, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    Else
                        Activation_Item(Index, 2)
                        Text2.Text = DG2(Col, Row).Value
                    End If
                    ' The caret is sent to the end in every DG2 column except column 9.
                    If Col <> 9 Then SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(Index, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(Index, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(Index, 2)
                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Ins_To_Flex2()

        ' Passes the header fields (code, name, currency, rate, date, number and UUID) and the
        ' Total value to Ins_To_Flex for DG2. The zeros and empty strings are fixed arguments.
        Ins_To_Flex(DG2, Temp_Inv_Rec, CodeInv, False, Val(Total.Text), 0, 0, 0, 0, 0, 0, SCode.Text, SName.Text, "", "", "", "", SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, False)
    End Sub

    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next

        ' dano stays False while values are loaded, and it is set again only after DS is cleared.
        dano = False

        ' Resets to defaults first, so a new record starts from today's date, cash payment and
        ' check-box states taken from the user rights.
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

        ' MR = True also resets the party, sale type and currency fields to the user's defaults.
        If MR = True Then
            SCode.Text = ""
            TPayE.Text = Users_PartName
            NumCode = ""
            SName.Text = ""
            TSale.SelectedIndex = 18
            SCode.Text = Users_CFPeriod
            SMoney.Text = Users_Money
        End If
        ' The live record is found by UUID. In history mode the whole Stock_F table of the history
        ' source is read, and only its first row is used.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If
        ' With On Error Resume Next, a field that fails to convert leaves its default in place. A
        ' bad Date, for example, leaves SDate at today.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            SDate.Value = CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString)
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
            SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0).Item("SSend").ToString)
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString

            SP.Checked = CBool(DS.Tables("Stock_F").Rows(0).Item("SP").ToString)
            Audit.Checked = CBool(DS.Tables("Stock_F").Rows(0).Item("Audit").ToString)
            Send.Checked = CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString)
            ' The tenth character of the RMoney string sets RMoney10: "1" checks it and anything
            ' else clears it.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If
            ' The title shows the record's saving user and NumB. A new record shows the current
            ' user and LCommand(2) instead.
            Me.Text = TWarehouses03(0) & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' No stored record was found, so Read_NumB_StockF is asked for a new NumB and NumInv
            ' for this CodeInv and NoInv.
            Read_NumB_StockF(CodeInv, NoInv, "", "000000", NumB, NumInv.Text)
            Me.Text = TWarehouses03(0) & " / " & Users_UserName & " - " & LCommand(2)

        End If
        DS.Clear()
        dano = True

        ' The grids are refilled and totalled when MR is set or when Users_Check(24) is false.
        ' Otherwise they keep their current rows.
        If MR = True Or Users_Check(24) = False Then
            Ref(1) : SumNumbers(1, False)
            Ref(2) : SumNumbers(2, False)
        End If
        ' NewEdit comes from Check_For_Edit on the loaded record number, date, form Tag, RMoney10
        ' state and TPayE.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Me.Tag, 4, RMoney10.Checked, TPayE.Text, True)
        ' IsChanged is cleared after the refresh, so that loading and totalling do not count as
        ' unsaved edits.
        IsChanged = False
        Majed()
    End Sub

    Private Sub Is_Older()
        On Error Resume Next

        ' Finds a Stock_F record with the same NoInv and NumInv, to see whether this invoice
        ' number is already in use.
        Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        ' Ok is true when no record uses the number, or when the first match is this record. With
        ' NumRec 15, a match numbered 15 gives true and a match numbered 12 gives false. Only the
        ' first row is compared.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            If CDbl(DS.Tables("Stock_F").Rows(0).Item("Number").ToString) = NumRec Then
                Ok = True
            ElseIf CDbl(DS.Tables("Stock_F").Rows(0).Item("Number").ToString) <> NumRec Then
                Ok = False
            End If
        End If

        ' Only the Stock_F table is emptied here, not the whole DS.
        DS.Tables("Stock_F").Clear()
    End Sub

    ' End Sub

End Class
