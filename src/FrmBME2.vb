''' <summary>
''' Lets the user edit a list of Stock_D rows for the current T_UUID and tCode and save it back;
''' each row holds a name stored in Money, a date and a SolM number. Ref fills DG from the database.
''' Typing, F2, F4 or a double click opens one of three overlay editors (ACombo1, TDate, Text1),
''' which Activation_Item places over the current cell. PSetCellValue then writes the editor's value
''' back into the cell saved in LastCol and LastRow. Control changes set IsChanged, and Garsarex
''' enables CmdSave only while IsChanged and NewEdit are both True. S_Save replaces the stored rows
''' with the grid's filled rows, and Sub_Exit with FormClosing decide through Ok and SExit whether
''' the form may close.
''' </summary>
Public Class FrmBME2
    ''' <summary>
    ''' Result of the last save: S_Save leaves it False when Check_Sync stops the save or an insert
    ''' fails, and Sub_Exit closes the form only when it is True.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' True once closing is allowed; FormClosing cancels the close while it is False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' One DataSet shared by Ref and Check_Evdario; each clears it after reading, so one query's
    ''' rows are not left for the next.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Set from outside the class; when False, Garsarex keeps CmdSave disabled even after changes.
    ''' </summary>
    Public NewEdit As Boolean
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while an overlay editor is open over a cell; a grid click then commits that editor
    ''' first.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow hold the cell an editor was opened for, because focus and the current
    ''' cell can move before the value is written back.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Column index that the Enter handlers get from CCell; a value of -1 sends the cursor to the
    ''' next row.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' True only while DG_KeyDown handles F2. Chr(Keys.F2) is Chr(113), the same code a typed "q"
    ''' gives, so this flag is what tells the two apart in pEditGrid.
    ''' </summary>
    Dim bF2Key As Boolean = False
    '******************************************************************************************************************************
    Private Sub DG_Size()
        ' Captions come from the TWarehouses01 and LCommand text tables; column 0 fills the width
        ' left after the fixed 90 and 70 pixel columns.
        Me.Text = TWarehouses01(95)
        DG.Columns(0).HeaderText = TWarehouses01(53)
        DG.Columns(1).HeaderText = TWarehouses01(96)
        DG.Columns(2).HeaderText = TWarehouses01(24)

        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)

        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 70
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    '*************************************************************************************************************************
    Private Sub Ref()
        On Error Resume Next
        With DG
            ' Removing row 0 once for each row empties the grid. The count is taken once at the
            ' start, so it matches the number of removals.
            For i As Integer = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            '---------------------------
            If OpenHistory = False Then
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & T_UUID & "' And [UPrice] = 0 And [CodeA] = 'BB' And [CodeB] = '" & tCode & "' Order By [Date], [Money]", "Stock_D", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_D] Order By [Date], [Money]", "Stock_D", DS)
            End If
            '---------------------------
            DG_Size()

            ' Each record adds one grid row: Money goes to column 0, Date is reformatted to
            ' dd/MM/yyyy in column 1, and SolM goes to column 2, matching the columns S_Save
            ' reads.
            For D As Integer = 0 To DS.Tables("Stock_D").Rows.Count - 1
                DG.RowCount += 1
                Application.DoEvents()
                .Item(0, D).Value = DS.Tables("Stock_D").Rows(D)("Money").ToString()
                .Item(1, D).Value = Format(CDate(DS.Tables("Stock_D").Rows(D)("Date").ToString()), "dd/MM/yyyy")
                .Item(2, D).Value = DS.Tables("Stock_D").Rows(D)("SolM").ToString()
            Next
            ' Twenty blank rows are added after the data so the user can type new entries.
            .RowCount += 20
            DS.Clear()
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub Check_Evdario(TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            ' A warehouse name is stored only if Stock_V has a row with that Name. Otherwise the
            ' cell keeps its previous value, as it does for an empty text.
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col <> 0 Then
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            ' Only the visible editor is read. Text1 is used only for column 2, and its text goes
            ' through Val, so "12abc" stores 12 and an empty box stores 0.
            If Text1.Visible = True Then
                If Col = 2 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                Else
                    Check_Evdario(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' The date picker's value is stored as dd/MM/yyyy text, the same form Ref writes
                ' and S_Save reads back with CDate.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Evdario(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            '----------------------------------------
            bDoNotEdit = False
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim rect As Rectangle
        ' Set before the editor opens; from here PSetCellValue, or Escape in an editor, must clear
        ' it.
        bDoNotEdit = True
        With DG
            LastRow = .CurrentCell.RowIndex
            LastCol = .CurrentCell.ColumnIndex
            ' A selects the editor: 1 is the name combo (25 characters), 2 is the number box (9
            ' characters), and 3 is the date picker. Each is sized to the current cell and placed
            ' at the cell's display rectangle plus the grid's offset on the form, so it covers the
            ' cell exactly.
            If A = 1 Then
                rect = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, True)
                ACombo1.MaxLength = 25
                ACombo1.Size = .CurrentCell.Size
                ACombo1.Left = rect.Left + DG.Left
                ACombo1.Top = rect.Top + DG.Top
                ACombo1.BackColor = .CurrentCell.Style.BackColor
                ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then
                rect = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, True)
                Text1.MaxLength = 9
                Text1.Size = .CurrentCell.Size
                Text1.Left = rect.Left + DG.Left
                Text1.Top = rect.Top + DG.Top
                Text1.BackColor = .CurrentCell.Style.BackColor
                Text1.ForeColor = .CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            ElseIf A = 3 Then
                rect = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, True)
                TDate.Size = .CurrentCell.Size
                TDate.Left = rect.Left + DG.Left
                TDate.Top = rect.Top + DG.Top
                TDate.BackColor = .CurrentCell.Style.BackColor
                TDate.ForeColor = .CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End If
        End With
    End Sub
    '*****************************************************************************************************************************
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Enter (13) and Escape (27) never open an editor; DG_KeyDown handles navigation for
            ' Enter.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                ' F2 opens the editor already holding the cell's current value, and {End} puts the
                ' caret after that text.
                If Asc(KeyCode) = 113 And bF2Key Then
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Activation_Item(3)
                        ' A date cell that is empty starts at today; otherwise the picker takes
                        ' the cell's dd/MM/yyyy text.
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = .Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    If Col <> 1 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    ' Any other key starts a new entry: the editor opens empty, and the key that
                    ' was pressed is sent again as text from Key_Text, so it becomes the first
                    ' character typed into the editor.
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = .Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub S_Save()
        On Error Resume Next
        ' If Check_Sync returns True, nothing is deleted or written, and Ok stays False so
        ' Sub_Exit keeps the form open.
        If Check_Sync(True) = True Then Ok = False : Exit Sub
        '-------------------------
        Last_UUID_History = T_UUID
        '-------------------------
        Ok = False
        History_Check(31, tCode, "", tName)
        '----------------------------------------
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        '----------------------------
        DataDelete("Stock_D", " Where [NumInv] = '" & T_UUID & "' And [UPrice] = 0 And [CodeA] = 'BB' And [CodeB] = '" & tCode & "'", tCode, "", 0, False)
        '----------------------------------------
        With DG
            For I As Integer = 0 To .RowCount - 1
                ' Rows with an empty name or a SolM of 0 are skipped, so blank rows and the 20
                ' padding rows are never stored.
                If .Item(0, I).Value <> "" And Not Val(.Item(2, I).Value) = 0 Then
                    If .Item(1, I).Value = "" Then
                        ' A row with no date is given today's date, set through TDate. This also
                        ' changes the picker's own value.
                        TDate.Value = Now.Date
                        .Item(1, I).Value = Format(TDate.Value, "dd/MM/yyyy")
                    End If
                    ' Err is cleared before the insert, so the check after it sees only an error
                    ' raised by this row's CDate, formatting or insert.
                    Err.Clear()
                    DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & T_UUID & "', 'BB', '" & tCode & "', '" & Format(CDate(.Item(1, I).Value), S_Date) & "', 0, '" & SqlText(.Item(0, I).Value) & "', " & Val(.Item(2, I).Value) & ", ''", tCode, "", 0, False)
                    If Err.Number <> 0 Then
                        ' A row whose values can't be read (such as its date) is reported and stops
                        ' the save: Ok stays False and IsChanged is kept.
                        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                        Ok = False
                        Close_Net()
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                    Ok = True
                End If
            Next
        End With
        '-----------
        If Ok Then
            DataUpDate("Stock_B", "[SolRet] = 1", " Where [Code] = '" & tCode & "'", tCode, "", 0, False)
        Else
            DataUpDate("Stock_B", "[SolRet] = 0", " Where [Code] = '" & tCode & "'", tCode, "", 0, False)
        End If
        '=========================================

        IsChanged = False
        Ok = True
        Garsarex()
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    '*************************************************************************************************************************
    Private Function SqlText(Value As Object) As String
        ' Doubles each apostrophe so the value can sit inside a single-quoted SQL literal. A null
        ' value becomes an empty string.
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
    '*************************************************************************************************************************
    Private Sub Garsarex()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
    End Sub
    '*************************************************************************************************************************
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    '*************************************************************************************************************************
    Private Sub Sub_Exit()
        Dim SMsg As Integer
        ' The user is asked about saving only when there are unsaved changes (CmdSave enabled) and
        ' Users_Check(3) returns True.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            ' Question (32) plus AbortRetryIgnore (2) plus OkCancel (1) gives the button set value
            ' 3, which is YesNoCancel. The result 2 is Cancel, 6 is Yes, and 7 is No.
            SMsg = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If SMsg = 2 Then
                Exit Sub
            Else
                ' Ok is preset to True, so the No answer closes without saving, while Yes closes
                ' only if S_Save leaves Ok True.
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If SMsg = 6 Then
                    S_Save()
                End If
                Me.Cursor = Cursors.Default
                SExit = Ok
                If Ok Then
                    Me.Close()
                End If
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    '*************************************************************************************************************************
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is reset so Sub_Exit alone decides whether this exit goes ahead.
        SExit = False
        Sub_Exit()
    End Sub
    '*************************************************************************************************************************
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    '*************************************************************************************************************************
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Loads the text table before Ref, because DG_Size reads its captions from it.
        Read_TWarehouses(1)
        '---------------------------
        Ref()
        '-----------------------
        Garsarex()
        '--------------------
        ' Subscribe to TextChanged event for each control
        For Each ctrl As Control In GetAllControls(Me.Controls)

            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged

            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged

            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
        Next

    End Sub
    '*************************************************************************************************************************
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' When the close did not come from an approved Sub_Exit, the same prompt runs, and the
        ' close is cancelled unless SExit ends up True.
        If SExit = False Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
    End Sub
    '********************************************
    Private Sub SomethingChanged()
        ' Garsarex runs only on the first change after a load or save.
        If Not IsChanged Then
            IsChanged = True
            Garsarex()
        End If
    End Sub
    '*************************************************************************************************************************
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter commits the value to the cell the editor was opened for. It then moves
                    ' to the column CCell returns, or, on -1, to the next row. That row's empty
                    ' name is filled from the row above.
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    ' Escape closes the editor without writing its value into the cell.
                    bDoNotEdit = False
                    Text1.Visible = False
                    .Focus()
                Case Keys.Up
                    ' Up and Down commit the value, give focus back to the grid, and replay the
                    ' arrow key there so the selection moves.
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    SendKeys.Send("{Up}")
                Case Keys.Down
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    SendKeys.Send("{Down}")
            End Select
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Same commit and move rules as Text1: the combo's text is stored only if
                    ' Check_Evdario finds the name in Stock_V.
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    bDoNotEdit = False
                    ACombo1.Visible = False
                    .Focus()
            End Select
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Same commit and move rules as Text1; the picked date is written as
                    ' dd/MM/yyyy.
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    bDoNotEdit = False
                    TDate.Visible = False
                    .Focus()
            End Select
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                ' bF2Key is raised only for this call, so pEditGrid's F2 branch cannot be reached
                ' by typing "q".
                If e.KeyCode = Keys.F2 Then
                    bF2Key = True
                    pEditGrid(Chr(e.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    bF2Key = False
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = .Item(0, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 1 Then
                    Activation_Item(3)
                    If .Item(1, .CurrentRow.Index).Value = "" Then
                        ' An empty date cell leaves the picker at whatever value it last held,
                        ' unlike pEditGrid, which uses today.
                        TDate.Value = TDate.Value
                    Else
                        TDate.Value = .Item(1, .CurrentRow.Index).Value
                    End If
                ElseIf e.KeyCode = Keys.F8 Then
                    ' F8 deletes the current row outright, and the deletion counts as a change so
                    ' it can be saved.
                    .Rows.RemoveAt(.CurrentRow.Index)
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.Enter Then
                    ' The grid's own Enter handling is suppressed, so only the CCell-based move
                    ' below takes place.
                    e.SuppressKeyPress = True
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            If .CurrentCell.ColumnIndex = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(0, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 1 Then
                Activation_Item(3)
                If .Item(1, .CurrentRow.Index).Value = "" Then
                    TDate.Value = TDate.Value
                Else
                    TDate.Value = .Item(1, .CurrentRow.Index).Value
                End If
            End If
        End With
    End Sub
    '*************************************************************************************************************************
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while an editor is open commits it to LastCol and LastRow, the cell it was
        ' opened for, not the cell just clicked.
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    '************************************************************************************************************************* 
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        ' Each typed character opens an editor through pEditGrid. Enter and Escape are filtered
        ' out there.
        If DG.RowCount > 0 Then
            pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        End If
    End Sub
    '*************************************************************************************************************************
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Cyan rows alternate with white ones; the styles are set again on every formatting event.
        Me.DG.DefaultCellStyle.BackColor = Color.Cyan
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '*************************************************************************************************************************
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' Shared by Text1 and ACombo1: an apostrophe is dropped as it is typed, because the values
        ' end up inside single-quoted SQL text.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    '*************************************************************************************************************************
End Class
