' Lets the user edit a fixed list of account code and name pairs for one of three records, chosen
' by SType (1, 6 or 7). On load, C_Labels puts captions from the TModels tables in column 0, and
' Ref copies the chosen Temp_Inv_Rec, Temp_Sum_Rec or Temp_Hor_Rec values into columns 1 and 2.
' FormClosing writes the grid back into the same record. Editing uses a floating TextBox (Text1)
' over the current cell; committing it searches ACC_A and either fills the row from a single match
' or opens FrmALA01 to pick one. SType must be set before the form loads, because the captions and
' the target record both depend on it.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports ACCOUNT.Module01
Imports ACCOUNT.Module08

Public Class FrmSMA12
    ''' <summary>
    ''' Shared by every lookup, which reads and writes its "ACC_A" table; each lookup clears it
    ''' afterwards so the next query starts from an empty table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Any value other than 1, 6 or 7 leaves the grid with no rows, and closing then writes nothing
    ''' back.
    ''' </summary>
    Public SType As Byte = 0
    ''' <summary>
    ''' True while Text1 is open over a cell. It also tells Activation_FrmAL01 to use its Row
    ''' argument instead of the grid's current row.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow are taken when Text1 opens, so a commit goes to the edited cell even if
    ''' the grid's selection has since moved.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Holds both dialog results and CCell results; each use overwrites it.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Each row is added just before its caption is set, so that row index exists. SType 1 gets
    ''' seven rows (0 to 6); SType 6 and 7 get five. This must run before Ref, which writes into
    ''' these rows.
    ''' </summary>
    Private Sub C_Labels()
        Call Read_TModels(SType)
        If SType = 1 Then
            Me.Text = TModels01(74) & " ..."
            With Me.DG
                .RowCount += 1
                .Item(0, 0).Value = TModels01(27)
                .RowCount += 1
                .Item(0, 1).Value = TModels01(28)
                .RowCount += 1
                .Item(0, 2).Value = TModels01(29)
                .RowCount += 1
                .Item(0, 3).Value = TModels01(30)
                .RowCount += 1
                .Item(0, 4).Value = TModels01(31)
                .RowCount += 1
                .Item(0, 5).Value = TModels01(32)
                .RowCount += 1
                .Item(0, 6).Value = TModels01(33)
            End With
        ElseIf SType = 6 Then
            Me.Text = TModels06(1) & " ..."
            With Me.DG
                .RowCount += 1
                .Item(0, 0).Value = TModels06(20)
                .RowCount += 1
                .Item(0, 1).Value = TModels06(21)
                .RowCount += 1
                .Item(0, 2).Value = TModels06(22)
                .RowCount += 1
                .Item(0, 3).Value = TModels06(23)
                .RowCount += 1
                .Item(0, 4).Value = TModels06(24)
            End With
        ElseIf SType = 7 Then
            Me.Text = TModels07(1) & " ..."
            With Me.DG
                .RowCount += 1
                .Item(0, 0).Value = TModels07(19)
                .RowCount += 1
                .Item(0, 1).Value = TModels07(20)
                .RowCount += 1
                .Item(0, 2).Value = TModels07(21)
                .RowCount += 1
                .Item(0, 3).Value = TModels07(22)
                .RowCount += 1
                .Item(0, 4).Value = TModels07(23)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Errors are suppressed, so a grid with fewer than three columns just keeps its default
    ''' widths.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With Me.DG
            .Columns(0).Width = 150
            .Columns(1).Width = 90
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub

    ''' <summary>
    ''' CodeN and NameN go to row N-1, code in column 1 and name in column 2. FormClosing uses the
    ''' same mapping in reverse, so a change here must be mirrored there.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With Me.DG
            DG_Size()
            If SType = 1 Then
                .Item(1, 0).Value = Temp_Inv_Rec.Code1
                .Item(2, 0).Value = Temp_Inv_Rec.Name1
                .Item(1, 1).Value = Temp_Inv_Rec.Code2
                .Item(2, 1).Value = Temp_Inv_Rec.Name2
                .Item(1, 2).Value = Temp_Inv_Rec.Code3
                .Item(2, 2).Value = Temp_Inv_Rec.Name3
                .Item(1, 3).Value = Temp_Inv_Rec.Code4
                .Item(2, 3).Value = Temp_Inv_Rec.Name4
                .Item(1, 4).Value = Temp_Inv_Rec.Code5
                .Item(2, 4).Value = Temp_Inv_Rec.Name5
                .Item(1, 5).Value = Temp_Inv_Rec.Code6
                .Item(2, 5).Value = Temp_Inv_Rec.Name6
                .Item(1, 6).Value = Temp_Inv_Rec.Code7
                .Item(2, 6).Value = Temp_Inv_Rec.Name7
            ElseIf SType = 6 Then
                .Item(1, 0).Value = Temp_Sum_Rec.Code1
                .Item(2, 0).Value = Temp_Sum_Rec.Name1
                .Item(1, 1).Value = Temp_Sum_Rec.Code2
                .Item(2, 1).Value = Temp_Sum_Rec.Name2
                .Item(1, 2).Value = Temp_Sum_Rec.Code3
                .Item(2, 2).Value = Temp_Sum_Rec.Name3
                .Item(1, 3).Value = Temp_Sum_Rec.Code4
                .Item(2, 3).Value = Temp_Sum_Rec.Name4
                .Item(1, 4).Value = Temp_Sum_Rec.Code5
                .Item(2, 4).Value = Temp_Sum_Rec.Name5
            ElseIf SType = 7 Then
                .Item(1, 0).Value = Temp_Hor_Rec.Code1
                .Item(2, 0).Value = Temp_Hor_Rec.Name1
                .Item(1, 1).Value = Temp_Hor_Rec.Code2
                .Item(2, 1).Value = Temp_Hor_Rec.Name2
                .Item(1, 2).Value = Temp_Hor_Rec.Code3
                .Item(2, 2).Value = Temp_Hor_Rec.Name3
                .Item(1, 3).Value = Temp_Hor_Rec.Code4
                .Item(2, 3).Value = Temp_Hor_Rec.Name4
                .Item(1, 4).Value = Temp_Hor_Rec.Code5
                .Item(2, 4).Value = Temp_Hor_Rec.Name5
            End If
        End With
    End Sub

    ''' <summary>
    ''' Column 1 matches Code and any other column matches Name, both as a substring LIKE with
    ''' single quotes doubled. When exactly one account matches, its row is used; zero or several
    ''' matches open the picker. For example, typing "12" in column 1 with three matching accounts
    ''' opens FrmALA01 with tCode "12".
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With Me.DG
            If Col = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count = 1 Then
                ' When the NoName value of the single match reads as true, the message is shown
                ' and the row stays unchanged.
                If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                    MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                Else
                    .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                End If
            Else
                If Col = 1 Then
                    ' Cleared first because Activation_FrmAL01 refills the same ACC_A table.
                    DS.Clear()
                    Call Activation_FrmAL01(TextValue, "", Row)
                Else
                    DS.Clear()
                    Call Activation_FrmAL01("", TextValue, Row)
                End If
            End If
            DS.Clear()
        End With
    End Sub

    ''' <summary>
    ''' The lookup runs only when the editor is visible. bDoNotEdit is still True during that
    ''' lookup, so a picker opened from here writes to Row rather than to the current row.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With Me.DG
            If Me.Text1.Visible = True Then Call Check_Wafa(Text1.Text, Col, Row) : Text1.Visible = False
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Every call records the current cell and sets bDoNotEdit; only A = 2 also shows the editor.
    ''' MaxLength is 9 for the code column and 50 for the name column.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        With Me.DG
            bDoNotEdit = True
            LastRow = .CurrentCell.RowIndex
            LastCol = .CurrentCell.ColumnIndex
            If A = 2 Then
                Dim xCell As DataGridViewCell = .CurrentCell
                Dim Re = .GetCellDisplayRectangle(xCell.ColumnIndex, xCell.RowIndex, True)
                If LastCol = 1 Then
                    Text1.MaxLength = 9
                ElseIf LastCol = 2 Then
                    Text1.MaxLength = 50
                End If
                Text1.Size = .CurrentCell.Size
                ' Mirrors the cell rectangle horizontally inside the grid. For example, with grid
                ' Left 10 and Width 400 and a cell at Left 100, Width 90, Text1.Left = 400 - 90 -
                ' 100 + 10 = 220.
                Text1.Left = .Width - Re.Width - Re.Left + .Left
                Text1.Top = Re.Top + .Top
                Text1.BackColor = .CurrentCell.Style.BackColor
                Text1.ForeColor = .CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Does nothing when Users_CheckL(1) is False. tCode and tName pass the search text to
    ''' FrmALA01. Both vbYes and vbOK accept; the chosen code is read from column 1 of the dialog's
    ''' current row and looked up again by exact Code.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = False Then Exit Sub
        With Me.DG
            Dim A As New FrmALA01
            tCode = ttCode
            tName = ttName
            i = A.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then
                ' Unless the editor's text is being committed to Row, the grid's current row is used.
                If Not bDoNotEdit Then Row = .CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(A.DG.Item(1, A.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                End If
                DS.Clear()
            End If
            ' Disposed on every path, whether the dialog was accepted or cancelled.
            A.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Column 0 holds captions and is never edited. Enter and Escape do not open the editor.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With Me.DG
            If Col = 0 Then Exit Sub
            If Not Asc(KeyCode) = vbKeyReturn And Not Asc(KeyCode) = vbKeyEscape Then
                ' Chr(0) comes from F2: the editor opens with the cell's current text and the
                ' caret at the end.
                If Asc(KeyCode) = 0 Then
                    Call Activation_Item(2)
                    Me.Text1.Text = .Item(Col, Row).Value
                    SendKeys.Send("{End}")
                Else
                    Call Activation_Item(2)
                    Me.Text1.Text = ""
                    ' Any other key opens an empty editor, and the key is sent again so it lands
                    ' in Text1, which now has focus.
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End With
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form, and FormClosing then saves the grid.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call C_Labels()
        Call Ref()
        ' Field_KeyPress is attached to every TextBox on the form, including Text1.
        For Each O As Control In GetAllControls(Me.Controls)
            If TypeOf (O) Is TextBox Then AddHandler TryCast(O, TextBox).KeyPress, AddressOf Field_KeyPress
        Next
    End Sub

    ''' <summary>
    ''' Runs on every close, including Escape, and copies columns 1 and 2 back into the record
    ''' chosen by SType.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        With Me.DG
            If SType = 1 Then
                Temp_Inv_Rec.Code1 = .Item(1, 0).Value
                Temp_Inv_Rec.Name1 = .Item(2, 0).Value
                Temp_Inv_Rec.Code2 = .Item(1, 1).Value
                Temp_Inv_Rec.Name2 = .Item(2, 1).Value
                Temp_Inv_Rec.Code3 = .Item(1, 2).Value
                Temp_Inv_Rec.Name3 = .Item(2, 2).Value
                Temp_Inv_Rec.Code4 = .Item(1, 3).Value
                Temp_Inv_Rec.Name4 = .Item(2, 3).Value
                Temp_Inv_Rec.Code5 = .Item(1, 4).Value
                Temp_Inv_Rec.Name5 = .Item(2, 4).Value
                Temp_Inv_Rec.Code6 = .Item(1, 5).Value
                Temp_Inv_Rec.Name6 = .Item(2, 5).Value
                Temp_Inv_Rec.Code7 = .Item(1, 6).Value
                Temp_Inv_Rec.Name7 = .Item(2, 6).Value
            ElseIf SType = 6 Then
                Temp_Sum_Rec.Code1 = .Item(1, 0).Value
                Temp_Sum_Rec.Name1 = .Item(2, 0).Value
                Temp_Sum_Rec.Code2 = .Item(1, 1).Value
                Temp_Sum_Rec.Name2 = .Item(2, 1).Value
                Temp_Sum_Rec.Code3 = .Item(1, 2).Value
                Temp_Sum_Rec.Name3 = .Item(2, 2).Value
                Temp_Sum_Rec.Code4 = .Item(1, 3).Value
                Temp_Sum_Rec.Name4 = .Item(2, 3).Value
                Temp_Sum_Rec.Code5 = .Item(1, 4).Value
                Temp_Sum_Rec.Name5 = .Item(2, 4).Value
            ElseIf SType = 7 Then
                Temp_Hor_Rec.Code1 = .Item(1, 0).Value
                Temp_Hor_Rec.Name1 = .Item(2, 0).Value
                Temp_Hor_Rec.Code2 = .Item(1, 1).Value
                Temp_Hor_Rec.Name2 = .Item(2, 1).Value
                Temp_Hor_Rec.Code3 = .Item(1, 2).Value
                Temp_Hor_Rec.Name3 = .Item(2, 2).Value
                Temp_Hor_Rec.Code4 = .Item(1, 3).Value
                Temp_Hor_Rec.Name4 = .Item(2, 3).Value
                Temp_Hor_Rec.Code5 = .Item(1, 4).Value
                Temp_Hor_Rec.Name5 = .Item(2, 4).Value
            End If
        End With
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        With Me.DG
            Select Case e.KeyCode
                ' Commits, then moves to the cell returned by CCell. A result of -1 wraps to the
                ' next row at CCell(DG, -1).
                Case Keys.Enter
                    Call PSetCellValue(LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    ' Discards the typed text and leaves the cell unchanged.
                    bDoNotEdit = False
                    Text1.Visible = False
                    .Focus()
                Case Keys.Up
                    ' Up and Down commit first, then send the arrow key to the grid so the
                    ' selection moves as usual.
                    Call PSetCellValue(LastCol, LastRow)
                    .Focus()
                    SendKeys.Send("{Up}")
                Case Keys.Down
                    Call PSetCellValue(LastCol, LastRow)
                    .Focus()
                    SendKeys.Send("{Down}")
            End Select
        End With
    End Sub

    ''' <summary>
    ''' F2 opens the editor on the current cell. F4 opens the picker, searching by code in column 1
    ''' or by name in column 2.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With Me.DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    Call pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                    ' Row 0 is passed, but bDoNotEdit is False here, so Activation_FrmAL01 writes
                    ' to the current row.
                    Call Activation_FrmAL01(.Item(1, .CurrentRow.Index).Value, "", 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                    Call Activation_FrmAL01("", .Item(2, .CurrentRow.Index).Value, 0)
                Else
                    If e.KeyCode = Keys.Enter Then
                        ' Stops the grid's own Enter handling, which would move down a row, so
                        ' that the CCell-based move below is the only one.
                        e.SuppressKeyPress = True
                        i = CCell(Me.DG, Me.DG.CurrentCell.ColumnIndex)
                        If i = -1 Then
                            .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(Me.DG, -1))
                        Else
                            .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                        End If
                        Application.DoEvents()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With Me.DG
            ' Double-clicking works like F4: column 1 searches by code and column 2 by name.
            If .CurrentCell.ColumnIndex = 1 Then Call Activation_FrmAL01(.Item(1, .CurrentRow.Index).Value, "", 0) : Exit Sub
            If .CurrentCell.ColumnIndex = 2 Then Call Activation_FrmAL01("", .Item(2, .CurrentRow.Index).Value, 0)
        End With
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking another cell while the editor is open commits the text to the cell that was
        ' being edited.
        If bDoNotEdit = True Then Call PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        With Me.DG
            ' Typing a character on a selected cell starts editing it through pEditGrid.
            If .RowCount > 0 Then Call pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
        End With
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the grid-wide row colours on every formatting event, not only for the cell being
        ' formatted.
        DG.DefaultCellStyle.BackColor() = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
