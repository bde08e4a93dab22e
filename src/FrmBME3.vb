''' <summary>
''' Edits the color, type and quantity rows of one item (tCode, T_UUID) as a grid, loaded from
''' Stock_C rows with NumCode 0, empty Mensure and TPrice 'LOW', or from the history dataset when
''' OpenHistory is set. Cells are edited through a floating ACombo1 or Text1 that Activation_Item
''' places over the current cell. pEditGrid opens it from typing or F2, and F4 or double-click open
''' it directly; PSetCellValue writes it back on Enter, arrows or a grid click. LastCol/LastRow tie
''' the overlay to its cell, and bDoNotEdit marks it open. SomethingChanged and Majed drive the Save
''' button, and Sub_Exit with FormClosing uses SExit to decide whether closing proceeds.
''' </summary>
Public Class FrmBME3
    ''' <summary>
    ''' Set False by S_Save when Check_Sync reports True; Sub_Exit sets it True before saving and
    ''' closes only if it stays True.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' True means closing is approved; FormClosing cancels the close whenever this is False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Shared by every query in the form; each reader clears it after copying what it needs.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Majed enables Save only when this is True and something has changed.
    ''' </summary>
    Public NewEdit As Boolean
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Dim bF2Edit As Boolean = False
    ''' <summary>
    ''' LastCol/LastRow are captured when an overlay opens, so a later commit goes to that cell even
    ''' if the current cell moved; i holds CCell results in the key handlers.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer, i As Integer
    ''' <summary>
    ''' Column 0 takes whatever width is left after the fixed 90 and 70 pixel columns.
    ''' </summary>
    Private Sub DG_Size()
        Me.Text = TWarehouses01(97)
        DG.Columns(0).HeaderText = TWarehouses01(53)
        DG.Columns(1).HeaderText = TWarehouses01(64)
        DG.Columns(2).HeaderText = TWarehouses01(22)
        Me.CmdSave.Text = LCommand(3)
        Me.CmdExit.Text = LCommand(1)
        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 70
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    Private Sub Ref()
        On Error Resume Next
        With DG
            ' The bound is fixed when the loop starts, so row 0 is removed once per row that
            ' existed.
            For i As Integer = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next i
            ' Quotes are doubled so T_UUID or tCode can hold an apostrophe inside the SQL literal.
            If Not OpenHistory Then
                Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & Replace(T_UUID, "'", "''") & "' And [NumCode] = 0 And [Mensure] = '' And [TPrice] = 'LOW' And [Code] = '" & Replace(tCode, "'", "''") & "' Order By [Color]", "Stock_C", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_C] Order By [Color]", "Stock_C", DS)
            End If
            DG_Size()
            ' Grid rows are added one at a time and filled by index, so grid row i mirrors dataset
            ' row i.
            For i As Integer = 0 To DS.Tables("Stock_C").Rows.Count - 1
                DG.RowCount += 1
                Application.DoEvents()
                DG(0, i).Value = DS.Tables("Stock_C").Rows(i).Item("Color").ToString
                DG(1, i).Value = DS.Tables("Stock_C").Rows(i).Item("Type").ToString
                DG(2, i).Value = DS.Tables("Stock_C").Rows(i).Item("Qty").ToString
            Next i
            ' Twenty blank rows give room for new entries; S_Save later skips them while color or
            ' type is empty.
            DG.RowCount += 20
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' A value in column 0 is stored only if a Stock_V row has that Name, and in column 1 only if a
    ''' Stock_A row for tCode matches Type1, Type2 or GCode; otherwise the cell keeps its old value.
    ''' Any other case, including empty text in column 0, stores the trimmed text, so clearing the
    ''' combo in column 0 empties the cell.
    ''' </summary>
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)

        On Error Resume Next
        With DG
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Rows(Row).Cells(Col).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 1 Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(tCode, "'", "''") & "' And ([Type1] = '" & Replace(TextValue, "'", "''") & "' Or [Type2] = '" & Replace(TextValue, "'", "''") & "' Or [GCode] = '" & Replace(TextValue, "'", "''") & "')", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    .Rows(Row).Cells(Col).Value = TextValue
                End If
                DS.Clear()
            Else
                .Rows(Row).Cells(Col).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Text1 is converted with Val, so "12abc" stores 12 and "" stores 0; combo text goes through
    ''' Check_Wafa. Either way bDoNotEdit is reset.
    ''' </summary>
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                .Rows(Row).Cells(Col).Value = Val(Text1.Text)
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' A = 1 shows ACombo1, A = 2 shows Text1. The cell rectangle is relative to DG, so DG.Left/Top
    ''' are added to place the overlay in the grid's parent coordinates.
    ''' </summary>
    Private Sub Activation_Item(A As Byte)
        On Error Resume Next
        Dim DGRec As Rectangle
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        With DG
            If A = 1 Then 'A = 1 ComboBox
                DGRec = DG.GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, True)
                ' Only columns 0 and 1 set a limit (25 and 10); other columns keep the previous
                ' MaxLength.
                If LastCol = 0 Then ACombo1.MaxLength = 25 Else If LastCol = 1 Then ACombo1.MaxLength = 10
                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = DGRec.Left + DG.Left
                ACombo1.Top = DGRec.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then 'A = 2 Text box
                DGRec = DG.GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, True)
                Text1.MaxLength = 9
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = DGRec.Left + DG.Left
                Text1.Top = DGRec.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        End With
    End Sub
    ''' <summary>
    ''' The F2 path loads the cell's current value and sends End to put the caret after it. The
    ''' typing path clears the overlay and re-sends the typed key, so the first character lands in
    ''' the overlay instead of the grid.
    ''' </summary>
    Private Sub pEditGrid(KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            ' Enter and Escape never open an editor; the key handlers deal with them.
            If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then Exit Sub
            If bF2Edit Then
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_Type(ACombo1, tCode)
                    Activation_Item(1)
                    ACombo1.Text = DG(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG(Col, Row).Value
                End If
                SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_Type(ACombo1, tCode)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Stops with Ok False when Check_Sync returns True, so Sub_Exit then leaves the form open.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If Check_Sync(True) = True Then
            Ok = False : GoTo EEndX
        End If
        Last_UUID_History = T_UUID
        History_Check(32, tCode, "", tName)
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' Delete first, then reinsert every kept row, so the saved set always matches the grid;
        ' removed grid rows vanish from the table.
        DataDelete("Stock_C", " Where [NumCode] = 0 And [Mensure] = '' And [TPrice] = 'LOW' And [Code] = '" & Replace(tCode, "'", "''") & "' And [C_UUID] = '" & Replace(T_UUID, "'", "''") & "'", tCode, "", 0, False)
        With DG
            For i As Integer = 0 To .RowCount - 1
                ' Rows need both color and type; quantity goes through Val, so a blank or
                ' non-numeric quantity is saved as 0.
                If .Item(0, i).Value <> "" And .Item(1, i).Value <> "" Then
                    DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & Replace(T_UUID, "'", "''") & "', 0, '" & Replace(tCode, "'", "''") & "', '" & Replace(tName, "'", "''") & "', '', '" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', '" & Replace(CStr(.Item(1, i).Value), "'", "''") & "', " & Val(.Item(2, i).Value) & ", 'LOW', 0, 0", tCode, "", 0, False)
                End If
            Next i
        End With
        IsChanged = False
        Majed()
        Close_Net()
        Me.Cursor = Cursors.Default
EEndX:
    End Sub
    ''' <summary>
    ''' Save is enabled only when something changed and NewEdit is True; it is disabled again after
    ''' a successful save.
    ''' </summary>
    Private Sub Majed()
        If IsChanged = True Then
            Me.CmdSave.Enabled = NewEdit
        Else
            Me.CmdSave.Enabled = False
        End If
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' The prompt appears only when Save is enabled and Users_Check(3) is True. Cancel returns with
    ''' SExit unchanged, so FormClosing cancels; Yes saves first, No closes without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        If Me.CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Reset so Sub_Exit, not an earlier approval, decides whether this close proceeds.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And Me.CmdSave.Enabled = True Then
            Me.CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            Me.CmdExit.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' IsChanged starts False, so Save starts disabled. From then on any text or selection change
    ''' in a TextBox or ComboBox, including the overlays, goes to SomethingChanged.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TWarehouses(1)
        Ref()
        Majed()
        For Each ctl As Control In GetAllControls(Me.Controls)
            If TypeOf ctl Is TextBox Then
                AddHandler DirectCast(ctl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctl Is ComboBox Then
                AddHandler DirectCast(ctl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(ctl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A close from the title bar or Me.Close goes through Sub_Exit unless already approved.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    Private Sub SomethingChanged()
        ' Only the first change after load or save needs to refresh the button.
        If IsChanged = True Then Exit Sub
        IsChanged = True
        Majed()
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        With DG
            ' Enter commits and moves to the column CCell gives. On -1 it goes to the next row at
            ' CCell(DG, -1) and copies an empty column 0 from the row above. Escape drops the
            ' typed value. Up/Down commit, then send the arrow to the grid.
            Select Case e.KeyCode
                Case vbKeyReturn
                    PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    i = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG(0, DG.CurrentRow.Index).Value = "" Then DG(0, DG.CurrentRow.Index).Value = DG(0, DG.CurrentRow.Index - 1).Value
                    Else
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                    End If
                Case vbKeyEscape
                    bDoNotEdit = False
                    Text1.Visible = False
                    DG.Focus()
                Case vbKeyUp
                    PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    SendKeys.Send("{Up}")
                Case vbKeyDown
                    PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    SendKeys.Send("{Down}")
            End Select
        End With
    End Sub
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case vbKeyReturn
                    PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    ' Same Enter movement as in Text1_KeyDown, so the combo and the text box
                    ' navigate alike.
                    i = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG(0, DG.CurrentRow.Index).Value = "" Then DG(0, DG.CurrentRow.Index).Value = DG(0, DG.CurrentRow.Index - 1).Value
                    Else
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                    End If
                Case vbKeyEscape
                    bDoNotEdit = False
                    ACombo1.Visible = False
                    DG.Focus()
            End Select
        End With
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' F2 edits the existing value, F3 copies the cell above (rows after the first only), F4
        ' opens the combo for column 0 or 1, F8 deletes the current row, and Enter moves like the
        ' overlays.
        If DG.RowCount <= 0 Then Exit Sub
        If e.KeyCode = vbKeyF2 Then 'Edit Cell By Combo or Text 1
            ' Chr(e.KeyCode) for F2 is an ordinary letter, not Enter or Escape, so pEditGrid
            ' proceeds; bF2Edit makes it keep the cell text instead of treating the key as typing.
            bF2Edit = True
            pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = vbKeyF3 And DG.CurrentCell.RowIndex > 0 Then
            DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            SomethingChanged()
        ElseIf e.KeyCode = vbKeyF4 And DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = vbKeyF4 And DG.CurrentCell.ColumnIndex = 1 Then
            Read_Type(ACombo1, tCode)
            Activation_Item(1)
            ACombo1.Text = DG(1, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = vbKeyF8 Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
        ElseIf e.KeyCode = vbKeyReturn Then
            ' Suppressing the key blocks the grid's own Enter move and keeps KeyPress, and thus
            ' pEditGrid, from running.
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                If DG(0, DG.CurrentRow.Index).Value = "" Then DG(0, DG.CurrentRow.Index).Value = DG(0, DG.CurrentRow.Index - 1).Value
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Only columns 0 and 1 open on double-click; quantity is edited by typing or F2.
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Read_Type(ACombo1, tCode)
            Activation_Item(1)
            ACombo1.Text = DG(1, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while an overlay is open commits it to the remembered cell, not the clicked one.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount <= 0 Then Exit Sub
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' Both overlays reject an apostrophe as it is typed.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
