''' <summary>
''' Lets the user pick account codes and names for up to seven rows (SType 1) or five rows (SType 6
''' or 7) in a three-column grid. The rows are loaded from the matching shared record and written
''' back to it when the form closes. Column 0 holds labels, and columns 1 and 2 are edited through
''' the overlaid textbox Text1. Committing the editor runs a partial-match lookup in ACC_A, and when
''' there is not exactly one match it opens the FrmALE01 picker; F4 or a double-click opens the
''' picker directly. bDoNotEdit, LastRow and LastCol carry the edited cell from the moment the
''' editor opens until its text is committed.
''' </summary>
Public Class FrmSME12
    ''' <summary>
    ''' Scratch dataset shared by every lookup. It is cleared after each query so that rows from one
    ''' query do not stay in the ACC_A table whose row count the next query checks.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Must be set by the caller before the form loads, because Load, Ref and FormClosing only act
    ''' for the values 1, 6 and 7.
    ''' </summary>
    Public SType As Byte = 0
    ''' <summary>
    ''' bDoNotEdit is True while Text1 is open over a cell, and LastCol and LastRow name that cell,
    ''' so a later commit goes to it even after the grid's current cell has moved.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False, LastCol As Integer, LastRow As Integer
    ''' <summary>
    ''' Scratch value reused both for a dialog result and for a column index returned by CCell.
    ''' </summary>
    Dim I As Integer
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Loads the label table for SType first and then builds one grid row per label, so the row
    ''' count depends on SType: 7 rows for type 1 and 5 for types 6 and 7. Any other SType adds no
    ''' rows and leaves the title unchanged.
    ''' </summary>
    Private Sub C_Labels()
        Call MdlConnection.Read_TModels(SType)
        If SType = 1 Then
            Me.Text = TModels01(74) & " ..."
            With DG
                .RowCount += 1 : DG(0, 0).Value = TModels01(27)
                .RowCount += 1 : DG(0, 1).Value = TModels01(28)
                .RowCount += 1 : DG(0, 2).Value = TModels01(29)
                .RowCount += 1 : DG(0, 3).Value = TModels01(30)
                .RowCount += 1 : DG(0, 4).Value = TModels01(31)
                .RowCount += 1 : DG(0, 5).Value = TModels01(32)
                .RowCount += 1 : DG(0, 6).Value = TModels01(33)
            End With
        ElseIf SType = 6 Then
            Me.Text = TModels06(1) & " ..."
            With DG
                .RowCount += 1 : DG(0, 0).Value = TModels06(20)
                .RowCount += 1 : DG(0, 1).Value = TModels06(21)
                .RowCount += 1 : DG(0, 2).Value = TModels06(22)
                .RowCount += 1 : DG(0, 3).Value = TModels06(23)
                .RowCount += 1 : DG(0, 4).Value = TModels06(24)
            End With
        ElseIf SType = 7 Then
            Me.Text = TModels07(1) & " ..."
            With DG
                .RowCount += 1 : DG(0, 0).Value = TModels07(19)
                .RowCount += 1 : DG(0, 1).Value = TModels07(20)
                .RowCount += 1 : DG(0, 2).Value = TModels07(21)
                .RowCount += 1 : DG(0, 3).Value = TModels07(22)
                .RowCount += 1 : DG(0, 4).Value = TModels07(23)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Column 0 gets 150 and column 1 gets 90, and column 2 fills whatever width is left. Errors
    ''' are ignored, so a grid with fewer columns does not stop the load.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).Width = 150
            .Columns(1).Width = 90
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Copies each CodeN into column 1 and each NameN into column 2 of row N-1. It relies on
    ''' C_Labels having created the rows first, since errors from missing rows are silently skipped.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With DG
            Call DG_Size()
            If SType = 1 Then
                .Item(1, 0).Value = Temp_Inv_Rec.Code1 : .Item(2, 0).Value = Temp_Inv_Rec.Name1
                .Item(1, 1).Value = Temp_Inv_Rec.Code2 : .Item(2, 1).Value = Temp_Inv_Rec.Name2
                .Item(1, 2).Value = Temp_Inv_Rec.Code3 : .Item(2, 2).Value = Temp_Inv_Rec.Name3
                .Item(1, 3).Value = Temp_Inv_Rec.Code4 : .Item(2, 3).Value = Temp_Inv_Rec.Name4
                .Item(1, 4).Value = Temp_Inv_Rec.Code5 : .Item(2, 4).Value = Temp_Inv_Rec.Name5
                .Item(1, 5).Value = Temp_Inv_Rec.Code6 : .Item(2, 5).Value = Temp_Inv_Rec.Name6
                .Item(1, 6).Value = Temp_Inv_Rec.Code7 : .Item(2, 6).Value = Temp_Inv_Rec.Name7
            ElseIf SType = 6 Then
                .Item(1, 0).Value = Temp_Sum_Rec.Code1 : .Item(2, 0).Value = Temp_Sum_Rec.Name1
                .Item(1, 1).Value = Temp_Sum_Rec.Code2 : .Item(2, 1).Value = Temp_Sum_Rec.Name2
                .Item(1, 2).Value = Temp_Sum_Rec.Code3 : .Item(2, 2).Value = Temp_Sum_Rec.Name3
                .Item(1, 3).Value = Temp_Sum_Rec.Code4 : .Item(2, 3).Value = Temp_Sum_Rec.Name4
                .Item(1, 4).Value = Temp_Sum_Rec.Code5 : .Item(2, 4).Value = Temp_Sum_Rec.Name5
            ElseIf SType = 7 Then
                .Item(1, 0).Value = Temp_Hor_Rec.Code1 : .Item(2, 0).Value = Temp_Hor_Rec.Name1
                .Item(1, 1).Value = Temp_Hor_Rec.Code2 : .Item(2, 1).Value = Temp_Hor_Rec.Name2
                .Item(1, 2).Value = Temp_Hor_Rec.Code3 : .Item(2, 2).Value = Temp_Hor_Rec.Name3
                .Item(1, 3).Value = Temp_Hor_Rec.Code4 : .Item(2, 3).Value = Temp_Hor_Rec.Name4
                .Item(1, 4).Value = Temp_Hor_Rec.Code5 : .Item(2, 4).Value = Temp_Hor_Rec.Name5
            End If
        End With
    End Sub
    ''' <summary>
    ''' Quotes are doubled before the text goes into the SQL literal, and the text is wrapped in %
    ''' so it matches anywhere. For example, typing 12 in column 1 matches every code that contains
    ''' 12.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 1 Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
            End If
            ' Only a single match fills the row directly. A row whose NoName field reads True
            ' shows a warning and leaves the cell unchanged.
            If DS.Tables("ACC_A").Rows.Count = 1 Then
                If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                    MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                Else
                    .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                End If
            Else
                If Col = 1 Then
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
    ''' Commits only when the editor is open, and the lookup always targets the cell recorded when
    ''' the editor opened. Clearing bDoNotEdit afterwards marks the edit as finished.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                Call Check_Wafa(Text1.Text, Col, Row) : Text1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Every call records the current cell and sets bDoNotEdit. Only A = 2 also sizes, colours and
    ''' shows Text1 over that cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 2 Then
            Dim DC As DataGridViewCell = DG.CurrentCell
            Dim rect As Rectangle = DG.GetCellDisplayRectangle(DC.ColumnIndex, DC.RowIndex, True)
            If LastCol = 1 Then
                ' The code column takes at most 9 characters and the name column at most 50.
                Text1.MaxLength = 9
            ElseIf LastCol = 2 Then
                Text1.MaxLength = 50
            End If
            Text1.Size = DG.CurrentCell.Size
            ' GetCellDisplayRectangle is relative to the grid, so the grid's own offset is added
            ' to place Text1 in the coordinates of the grid's parent.
            Text1.Left = rect.Left + DG.Left
            Text1.Top = rect.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when Users_CheckL(1) passes. It hands the starting code and name to the picker
    ''' through tCode and tName.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim F As New FrmALE01
            tCode = ttCode : tName = ttName
            I = F.ShowDialog(Me)
            ' 6 and 1 are DialogResult.Yes and DialogResult.OK, so any other result, such as
            ' Cancel, changes nothing.
            If I = 6 Or I = 1 Then
                With DG
                    ' Unless the editor's text is being committed to Row, the grid's current row
                    ' is used.
                    If Not bDoNotEdit Then Row = .CurrentRow.Index
                    ' Takes the code from column 1 of the picker's current row and reads that
                    ' exact account again, applying the same NoName check as the direct lookup.
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(F.DG.Item(1, F.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        End If
                    End If
                    DS.Clear()
                End With
            End If
            F.Dispose()
        End If
    End Sub
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Column 0 holds the read-only labels.
        If Col = 0 Then Exit Sub
        ' Enter and Escape do nothing here. 0 arrives from DG_KeyDown as F2 and edits the
        ' existing value. Any other character starts an empty editor and is replayed into it
        ' through SendKeys.
        Select Case Asc(KeyCode)
            Case 13, 27
            Case 0
                Call Activation_Item(2)
                Text1.Text = DG(Col, Row).Value
                SendKeys.Send("{End}")
            Case Else
                Call Activation_Item(2)
                Text1.Text = ""
                SendKeys.Send(Key_Text(KeyCode))
                SendKeys.Send("{End}")
        End Select
    End Sub

    ''' <summary>
    ''' Escape closes the form, and FormClosing still saves the grid, so edits already committed are
    ''' kept.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : Me.Close()
        End Select
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' C_Labels must run before Ref, because Ref writes into the rows that C_Labels creates.
        Call C_Labels() : Call Ref()
        For Each CT As Control In GetAllControls(Me.Controls)
            If TypeOf CT Is TextBox Then
                AddHandler CType(CT, TextBox).KeyPress, AddressOf Field_KeyPress
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes every row back into the record for SType, using the same row layout as Ref, on any
    ''' close. An editor still open at this point is not committed.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With DG
            If SType = 1 Then
                Temp_Inv_Rec.Code1 = .Item(1, 0).Value : Temp_Inv_Rec.Name1 = .Item(2, 0).Value
                Temp_Inv_Rec.Code2 = .Item(1, 1).Value : Temp_Inv_Rec.Name2 = .Item(2, 1).Value
                Temp_Inv_Rec.Code3 = .Item(1, 2).Value : Temp_Inv_Rec.Name3 = .Item(2, 2).Value
                Temp_Inv_Rec.Code4 = .Item(1, 3).Value : Temp_Inv_Rec.Name4 = .Item(2, 3).Value
                Temp_Inv_Rec.Code5 = .Item(1, 4).Value : Temp_Inv_Rec.Name5 = .Item(2, 4).Value
                Temp_Inv_Rec.Code6 = .Item(1, 5).Value : Temp_Inv_Rec.Name6 = .Item(2, 5).Value
                Temp_Inv_Rec.Code7 = .Item(1, 6).Value : Temp_Inv_Rec.Name7 = .Item(2, 6).Value
            ElseIf SType = 6 Then
                Temp_Sum_Rec.Code1 = .Item(1, 0).Value : Temp_Sum_Rec.Name1 = .Item(2, 0).Value
                Temp_Sum_Rec.Code2 = .Item(1, 1).Value : Temp_Sum_Rec.Name2 = .Item(2, 1).Value
                Temp_Sum_Rec.Code3 = .Item(1, 2).Value : Temp_Sum_Rec.Name3 = .Item(2, 2).Value
                Temp_Sum_Rec.Code4 = .Item(1, 3).Value : Temp_Sum_Rec.Name4 = .Item(2, 3).Value
                Temp_Sum_Rec.Code5 = .Item(1, 4).Value : Temp_Sum_Rec.Name5 = .Item(2, 4).Value
            ElseIf SType = 7 Then
                Temp_Hor_Rec.Code1 = .Item(1, 0).Value : Temp_Hor_Rec.Name1 = .Item(2, 0).Value
                Temp_Hor_Rec.Code2 = .Item(1, 1).Value : Temp_Hor_Rec.Name2 = .Item(2, 1).Value
                Temp_Hor_Rec.Code3 = .Item(1, 2).Value : Temp_Hor_Rec.Name3 = .Item(2, 2).Value
                Temp_Hor_Rec.Code4 = .Item(1, 3).Value : Temp_Hor_Rec.Name4 = .Item(2, 3).Value
                Temp_Hor_Rec.Code5 = .Item(1, 4).Value : Temp_Hor_Rec.Name5 = .Item(2, 4).Value
            End If
        End With
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Commits the text, then moves like Enter in the grid. When CCell returns -1, the move
            ' goes to the next row at the column CCell gives for -1; otherwise it stays in the
            ' same row at column I.
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus() : I = CCell(DG, DG.CurrentCell.ColumnIndex)
                If I = -1 Then
                    With DG
                        DG.CurrentCell = DG.Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    End With
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(I)
                End If
            Case Keys.Escape
                ' Discards the typed text without running a lookup.
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                ' The grid gets focus before the arrow key is replayed, so the key moves the
                ' grid's current cell rather than the textbox caret.
                Call PSetCellValue(LastCol, LastRow) : DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow) : DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            ' 113 is F2, which edits the cell's current value, and 115 is F4, which opens the
            ' picker for the code or name column. Row 0 is passed to the picker because, with no
            ' edit in progress, the picker uses the current row.
            If e.KeyCode = 113 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = 115 And DG.CurrentCell.ColumnIndex = 1 Then
                Call Activation_FrmAL01(DG.Item(1, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = 115 And DG.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmAL01("", DG.Item(2, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = 13 Then
                e.SuppressKeyPress = True
                I = CCell(DG, DG.CurrentCell.ColumnIndex)
                If I = -1 Then
                    With DG
                        DG.CurrentCell = DG.Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    End With
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(I)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the picker seeded with the double-clicked cell's value. Only columns 1 and 2 react.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 1 Then
            Call Activation_FrmAL01(DG.Item(1, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL01("", DG.Item(2, DG.CurrentRow.Index).Value, 0)
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking another cell while Text1 is open commits the text to the cell it was opened on,
        ' not to the clicked cell.
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every typed character reaches pEditGrid, which ignores Enter and Escape and opens the
        ' editor for any other character.
        If DG.RowCount > 0 Then Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Resetting the default and alternating styles on each formatting event gives light-green
        ' and white alternating rows.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
