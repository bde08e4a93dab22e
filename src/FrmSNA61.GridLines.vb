' Fills and edits two grids on the form: DG1 is loaded from Stock_G rows and DG2 from ACC_E rows.
' Ref reloads a grid from the database according to OpenHistory and UUID, then adds 50 blank rows.
' Editing runs through overlay controls. pEditGrid reacts to a key, Activation_Item places a text
' box, combo box or date picker over the current cell and sets bDoNotEdit, and PSetCellValue later
' writes the editor's value back, hides the editor and clears bDoNotEdit. Code and name cells in
' DG2 go through Check_Wafa, which looks the text up in ACC_A or ACC_B and opens a picker dialog
' when there is not exactly one match. Every routine runs under On Error Resume Next, so a failing
' statement is skipped and execution continues with the next one.
Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

    '-----Ref---------------------------------------------------------------------------------------------
    Private Sub Ref(ByVal Index As Integer)
        ' Under On Error Resume Next, a failing conversion such as CDate on a bad date skips only
        ' that statement, so that cell stays blank and the fill loop goes on.
        On Error Resume Next
        Dim DG As DataGridView, Count As Integer
        If Index = 1 Then
            DG = DG1
            ' Removing index 0 once per original row empties the grid. The loop bound is evaluated
            ' once at the start, so the shrinking RowCount does not cut the loop short.
            For Count = 0 To DG.RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            DG_Size(1)
            ' There are three sources. When UUID is set, the saved lines for that UUID are read,
            ' excluding TypeE 'X'. When UUID is empty, a Stock_V query on Number = 0 is stored
            ' under the Stock_G table name so the loop below reads it the same way. With
            ' OpenHistory, every non-'X' line comes from the history store. UUID is quote-doubled
            ' before it goes into the SQL literal.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_G] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            End If
            For Count = 0 To DS.Tables("Stock_G").Rows.Count - 1
                DG.RowCount += 1
                ' Row headers are numbered from 1.
                DG.Rows(Count).HeaderCell.Value = (Count + 1).ToString
                DG(0, Count).Value = DS.Tables("Stock_G").Rows(Count)("Name").ToString
                DG(1, Count).Value = DS.Tables("Stock_G").Rows(Count)("Mensure").ToString
                DG(2, Count).Value = DS.Tables("Stock_G").Rows(Count)("Color").ToString
                DG(3, Count).Value = DS.Tables("Stock_G").Rows(Count)("Qty").ToString
                DG(4, Count).Value = DS.Tables("Stock_G").Rows(Count)("Type").ToString
                DG(5, Count).Value = DS.Tables("Stock_G").Rows(Count)("UPrice").ToString
                DG(6, Count).Value = DS.Tables("Stock_G").Rows(Count)("VAT").ToString
                DG(7, Count).Value = Val(DS.Tables("Stock_G").Rows(Count)("TVAT").ToString)
                ' Column 8 depends on TSaleE2. When it is unchecked, column 8 shows Total minus
                ' TVAT rounded to Users_Digits, so Total 115 and TVAT 15 give 100. When it is
                ' checked, column 8 shows Total itself. Column 9 always holds Total.
                If TSaleE2.Checked = False Then
                    DG(8, Count).Value = Math.Round(CDbl(DS.Tables("Stock_G").Rows(Count)("Total").ToString) - CDbl(DS.Tables("Stock_G").Rows(Count)("TVAT").ToString), Users_Digits)
                Else
                    DG(8, Count).Value = Val(DS.Tables("Stock_G").Rows(Count)("Total").ToString)
                End If
                DG(9, Count).Value = Val(DS.Tables("Stock_G").Rows(Count)("Total").ToString)
                DG(10, Count).Value = DS.Tables("Stock_G").Rows(Count)("Note").ToString
            Next
            ' Fifty blank rows follow the loaded lines so new lines can be typed in.
            DG.RowCount += 50
            ' Clearing the shared DS table after copying leaves it empty for the next read into
            ' the same table name.
            DS.Tables("Stock_G").Clear()
            DG = Nothing
        ElseIf Index = 2 Then
            DG = DG2
            For Count = 0 To DG.RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            DG_Size(2)
            ' The same three-way choice as for DG1 applies, on ACC_E, excluding rows whose RMoney
            ' is 'Expenses'.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            End If
            For Count = 0 To DS.Tables("ACC_E").Rows.Count - 1
                DG.RowCount += 1
                DG.Rows(Count).HeaderCell.Value = (Count + 1).ToString
                DG(0, Count).Value = Val(DS.Tables("ACC_E").Rows(Count)("Maden").ToString)
                DG(1, Count).Value = Val(DS.Tables("ACC_E").Rows(Count)("Daen").ToString)
                DG(2, Count).Value = DS.Tables("ACC_E").Rows(Count)("Code").ToString
                DG(3, Count).Value = DS.Tables("ACC_E").Rows(Count)("Name").ToString
                DG(4, Count).Value = DS.Tables("ACC_E").Rows(Count)("CCode").ToString
                DG(5, Count).Value = DS.Tables("ACC_E").Rows(Count)("Customer").ToString
                DG(6, Count).Value = DS.Tables("ACC_E").Rows(Count)("Note").ToString
                DG(7, Count).Value = DS.Tables("ACC_E").Rows(Count)("Money").ToString
                DG(8, Count).Value = DS.Tables("ACC_E").Rows(Count)("SolM").ToString
                ' The date is written as yyyy/MM/dd text. PSetCellValue writes the same format,
                ' and pEditGrid parses it back with CDate.
                DG(9, Count).Value = Format(CDate(DS.Tables("ACC_E").Rows(Count)("Date").ToString), "yyyy/MM/dd")
                DG(10, Count).Value = DS.Tables("ACC_E").Rows(Count)("SNumDoc").ToString
                DG(11, Count).Value = DS.Tables("ACC_E").Rows(Count)("NumDoc").ToString
                DG(12, Count).Value = DS.Tables("ACC_E").Rows(Count)("Type").ToString
                DG(13, Count).Value = DS.Tables("ACC_E").Rows(Count)("RMoney").ToString
                ' Only Invoice rows whose code differs from SCode.Text are passed to
                ' Find_Sum_Account, along with Sum_Rec, the code, name and note. Rows carrying the
                ' form's own code are left out.
                If DG(2, Count).Value <> SCode.Text And DG(13, Count).Value = "Invoice" Then
                    Find_Sum_Account(Sum_Rec, DG(2, Count).Value, DG(3, Count).Value, DG(6, Count).Value)
                End If
            Next
            DG.RowCount += 50
            DS.Tables("ACC_E").Clear()
            DG = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Commits typed text into a cell. For DG1 the trimmed text is simply stored. For DG2, the code
    ''' and name columns resolve an account, column 7 resolves a currency, and everything else is
    ''' stored trimmed. Empty text in those lookup columns also falls through to the plain store.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            Dim DG As DataGridView = DG1
            DG(Col, Row).Value = TextValue.Trim
            DG = Nothing
        ElseIf Index = 2 Then
            Dim DG As DataGridView = DG2
            ' Columns 2 and 3 search ACC_A by code or name with LIKE '%text%' plus the SSP(0)
            ' condition. Columns 4 and 5 below do the same on ACC_B with SSP(16).
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                ' Exactly one match fills the row directly. Zero or several matches open the
                ' picker dialog, seeded with the text as either code or name. A single match whose
                ' NoName flag reads True only shows a warning and leaves the row unchanged.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' The NoName field's text is converted to Boolean for this test.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                        ' Totals are recomputed after Read_From_ACC_A has filled the row.
                        SumNumbers(2, False)
                    End If
                Else
                    ' DS is cleared before the dialog because Activation_FrmAL01 reads ACC_A into
                    ' the same DS.
                    DS.Clear()
                    If Col = 2 Then
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                If Col = 4 Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If DS.Tables("ACC_B").Rows(0)("NoName").ToString Then
                        MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                Else
                    DS.Clear()
                    If Col = 4 Then
                        Activation_FrmAL04(TextValue, "", Row)
                    Else
                        Activation_FrmAL04("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" Then
                ' The currency text is used as a LIKE pattern with no wildcards added, so it
                ' matches on the text itself. The first hit sets both the currency (column 7) and
                ' its SolM value (column 8). No hit leaves both cells as they were.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    DG(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    DG(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    SumNumbers(2, False)
                End If
                DS.Clear()
            Else
                DG(Col, Row).Value = TextValue.Trim
            End If
            DG = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Writes the value of whichever overlay editor is visible back into cell (Col, Row), hides
    ''' that editor and clears bDoNotEdit, undoing what Activation_Item set up.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            Dim DG As DataGridView = DG1
            If Text1.Visible Then
                ' And binds tighter than Or, so this test means column 3 or columns 5 through 9.
                ' These are stored as numbers through Val, and Sum_Qty recomputes the line. When
                ' Users_Check(32) is set, the text is first made non-negative, so -4 is stored as
                ' 4.
                If Col = 3 Or Col >= 5 And Col <= 9 Then
                    If Users_Check(32) Then Text1.Text = Math.Abs(Val(Text1.Text))
                    DG(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                Else
                    Check_Wafa(1, Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(1, ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
            DG = Nothing
        ElseIf Index = 2 Then
            Dim DG As DataGridView = DG2
            If Text2.Visible Then
                ' Columns 0 and 1 are both zeroed first, so a row ends up holding an amount in
                ' only the column just edited.
                If Col < 2 Then
                    DG(0, Row).Value = 0
                    DG(1, Row).Value = 0
                    ' Typing = refreshes the totals and fills the cell with the amount in Betwen.
                    ' With no currency, no code, or the form's own currency SMoney, Betwen is used
                    ' as is. Otherwise it is converted with the form's SolM and the row's column 8
                    ' value. For example, with Betwen 100, SolM 1 and a row value of 4,
                    ' Users_Check(33) gives 100*1/4 = 25, and otherwise the result is 100*4/1 =
                    ' 400.
                    If Text2.Text = "=" Then
                        SumNumbers(2, False)
                        If DG(7, Row).Value = "" Or DG(2, Row).Value = "" Or DG(7, Row).Value = SMoney.Text Then
                            Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        ElseIf Users_Check(33) Then
                            Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(DG(8, Row).Value), Users_Digits)
                        Else
                            Text2.Text = Math.Round(Val(Betwen.Text) * Val(DG(8, Row).Value) / Val(SolM.Text), Users_Digits)
                        End If
                    End If
                    DG(Col, Row).Value = Val(Text2.Text)
                    SumNumbers(2, False)
                ElseIf Col = 8 Then
                    If DG(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                        DG(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    End If
                Else
                    Check_Wafa(2, Text2.Text, Col, Row)
                End If
                Text2.Visible = False
            ElseIf TDate2.Visible Then
                ' A date for which Check_For_Quarter returns True is replaced with today's date
                ' before it is stored.
                If Check_For_Quarter(TDate2.Value) Then
                    TDate2.Value = Now.Date
                End If
                ' The date is stored in the yyyy/MM/dd text form that Ref writes and pEditGrid
                ' parses back.
                DG(Col, Row).Value = Format(TDate2.Value, "yyyy/MM/dd")
                TDate2.Visible = False
            ElseIf ACombo2.Visible Then
                Check_Wafa(2, ACombo2.Text, Col, Row)
                ACombo2.Visible = False
            End If
            bDoNotEdit = False
            DG = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens an overlay editor over the current cell of DG1 or DG2: A = 1 gives a combo box, A = 2
    ''' a text box, and A = 3 the date picker (DG2 only). It sets bDoNotEdit and records the cell in
    ''' LastRow and LastCol.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    ' GetCellDisplayRectangle is relative to the grid, so the grid's Left and Top
                    ' are added to lay the editor exactly over the cell within the grid's
                    ' container.
                    Dim r As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' MaxLength changes only for columns 1, 2 and 4. Any other column keeps
                    ' whatever limit was set last.
                    If LastCol = 1 Or LastCol = 2 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 4 Then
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
                    Dim r As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Or LastCol = 10 Then
                        Text1.MaxLength = 50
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
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim r As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only columns 6 and 7 change ACombo2's limit; other columns keep the previous
                    ' one.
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
                    Dim r As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' The text length limit follows the column: 9 for code, 50 for name, 20 for
                    ' column 4, 255 for column 5, and 12 for every other column.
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
            ElseIf A = 3 Then
                With DG2.CurrentCell
                    Dim r As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate2.Size = DG2.CurrentCell.Size
                    TDate2.Left = r.Left + DG2.Left
                    TDate2.Top = r.Top + DG2.Top
                    TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                    TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    TDate2.Visible = True
                    TDate2.Focus()
                End With
            End If
        End If
    End Sub
    '-----Activation_FrmAL01--------------------------------------------------------------------
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' Runs only when Users_CheckL(1) allows it and no history is open. Otherwise nothing
        ' happens and the cell is left as it was.
        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim FrmF As New FrmALA01
            ' tCode and tName are fields the dialog can read as its starting search, so they must
            ' be set before ShowDialog.
            tCode = ttCode
            tName = ttName
            i = FrmF.ShowDialog(Me)
            ' Only DialogResult OK (1) or Yes (6) accepts a choice. The row is re-read from DG2's
            ' current row, replacing the Row argument. The account is then read by the UUID in
            ' column 0 of the dialog's selected row.
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(CStr(FrmF.DG(0, FrmF.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' Unlike Check_Wafa, an account flagged NoName is skipped here without any
                    ' message.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' explicitly.
            FrmF.Dispose()
        End If
    End Sub
    '-----Activation_FrmAL04------------------------------------------------------------------------
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' Same flow as Activation_FrmAL01, but gated by Users_EmpChk(71) and using FrmALA04 and
        ' ACC_B.
        If Users_EmpChk(71) = True And OpenHistory = False Then
            Dim FrmF As New FrmALA04
            tCode = ttCode
            tName = ttName
            i = FrmF.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(CStr(FrmF.DG(0, FrmF.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If DS.Tables("ACC_B").Rows(0)("NoName").ToString = False Then
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
            FrmF.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Starts editing a cell from a key. The character 0 opens the editor with the cell's current
    ''' value and the caret at the end. Enter and Escape open nothing. Any other key opens an empty
    ''' editor and replays that key through SendKeys, so it becomes the first typed character.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            ' DG1 columns 7 and 8 are never opened for editing here.
            If Col = 7 Or Col = 8 Then Exit Sub
            If Asc(KeyCode) <> Keys.Return And Asc(KeyCode) <> Keys.Escape Then
                If Asc(KeyCode) = 0 Then
                    If Col = 1 Then
                        ' Combo columns 1, 2 and 4 load their list from the matching Stock_G
                        ' column first. Activation_Item must run before the text is set and keys
                        ' are sent, because it makes the editor visible and focused, and SendKeys
                        ' goes to the focused control.
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 2 Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "Stock_G", "Type")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' {End} moves the caret past the existing text.
                    SendKeys.Send("{End}")
                Else
                    If Col = 1 Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 2 Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "Stock_G", "Type")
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
            If Asc(KeyCode) <> Keys.Return And Asc(KeyCode) <> Keys.Escape Then
                If Asc(KeyCode) = 0 Then
                    ' DG2 columns have their own editors: column 6 lists ACC_X notes, column 7
                    ' lists currencies via Read_SMoney, column 9 uses the date picker, and every
                    ' other column uses the text box.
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
                        ' An empty date cell starts the picker at SDate's value. A filled cell has
                        ' its yyyy/MM/dd text parsed back with CDate.
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = CDate(DG2.Item(Col, Row).Value)
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' The date picker is not sent {End}.
                    If Col <> 9 Then SendKeys.Send("{End}")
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
                        ' For the date column the pressed key is not replayed; the picker just
                        ' opens on the cell's date.
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = CDate(DG2.Item(Col, Row).Value)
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
End Class
