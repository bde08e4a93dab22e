' Shows in-place editors over grid cells and fills grid rows from lookup dialogs. Activation_Item
' places a ComboBox, TextBox or DateTimePicker over the current cell of grid DG0 or of a grid
' found by index, and records that cell in LastRow and LastCol. The two Activation_FrmAL methods
' check access, open a lookup dialog and, on OK or Yes, load the chosen record by UUID into DS.
' They then write it into DG0's current row, clear DS and call SumNumbers(0). Every method uses On
' Error Resume Next, so a failing line is skipped and the rest still runs.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' The flag is set on every call, whatever A is, and is not reset here.
        bDoNotEdit = True
        If Index = 0 Then
            ' LastRow and LastCol are recorded before the editor is chosen, so they are set even
            ' when A is not 1, 2 or 3 and no editor is shown.
            LastRow = DG0.CurrentCell.RowIndex
            LastCol = DG0.CurrentCell.ColumnIndex
            If A = 1 Then
                ' Cell selected.
                Dim Cell As DataGridViewCell = DG0.CurrentCell
                Dim Rect As Rectangle = DG0.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Cell text and MaxLength.
                If LastCol = 6 Then
                    ' Only columns 6 and 7 set a limit here; any other column keeps whatever
                    ' MaxLength the ComboBox last had.
                    ACombo0.MaxLength = 255
                ElseIf LastCol = 7 Then
                    ACombo0.MaxLength = 25
                End If
                ' Switch to the ComboBox.
                ACombo0.Size = DG0.CurrentCell.Size
                ' The display rectangle is relative to the grid, so the grid's own offset is
                ' added: a cell at (40,20) in a grid at (10,100) puts the editor at Left 50, Top
                ' 120.
                ACombo0.Left = Rect.Left + DG0.Left
                ACombo0.Top = Rect.Top + DG0.Top
                ACombo0.BackColor = DG0.CurrentCell.Style.BackColor
                ACombo0.ForeColor = DG0.CurrentCell.Style.ForeColor
                ACombo0.Visible = True
                ACombo0.Focus()
            ElseIf A = 2 Then
                ' Cell selected.
                Dim Cell As DataGridViewCell = DG0.CurrentCell
                Dim Rect As Rectangle = DG0.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Cell text and MaxLength.
                If LastCol = 2 Then
                    Text0.MaxLength = 9
                ElseIf LastCol = 3 Then
                    Text0.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text0.MaxLength = 20
                ElseIf LastCol = 5 Then
                    Text0.MaxLength = 255
                Else
                    ' Any column not listed, such as 0 or 8, falls back to a limit of 12.
                    Text0.MaxLength = 12
                End If
                ' Switch to the TextBox.
                Text0.Size = DG0.CurrentCell.Size
                Text0.Left = Rect.Left + DG0.Left
                Text0.Top = Rect.Top + DG0.Top
                Text0.BackColor = DG0.CurrentCell.Style.BackColor
                Text0.ForeColor = DG0.CurrentCell.Style.ForeColor
                Text0.Visible = True
                Text0.Focus()
            ElseIf A = 3 Then
                Dim Cell As DataGridViewCell = DG0.CurrentCell
                Dim Rect As Rectangle = DG0.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Switch to the DatePicker.
                TDate0.Size = DG0.CurrentCell.Size
                TDate0.Left = Rect.Left + DG0.Left
                TDate0.Top = Rect.Top + DG0.Top
                TDate0.BackColor = DG0.CurrentCell.Style.BackColor
                TDate0.ForeColor = DG0.CurrentCell.Style.ForeColor
                TDate0.Visible = True
                TDate0.Focus()
            End If
            '---------------------- End Of If Index = 0 Then ----------------------
        Else
            ' The editors for grid N are found by name, so index 3 looks for DG3, Text3, TDate3
            ' and ACombo3, searching child containers too.
            Dim DG As DataGridView = Controls.Find("DG" & Index, True).FirstOrDefault
            Dim T As TextBox = Controls.Find("Text" & Index, True).FirstOrDefault
            Dim D As DateTimePicker = Controls.Find("TDate" & Index, True).FirstOrDefault
            Dim C As ComboBox = Controls.Find("ACombo" & Index, True).FirstOrDefault
            LastRow = DG.CurrentCell.RowIndex
            LastCol = DG.CurrentCell.ColumnIndex
            If A = 1 Then
                ' Cell selected.
                Dim Cell As DataGridViewCell = DG.CurrentCell
                Dim Rect As Rectangle = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Cell text and MaxLength.
                If LastCol = 0 Or LastCol = 1 Or LastCol = 13 Then
                    ' Columns with no branch keep the ComboBox's previous MaxLength.
                    C.MaxLength = 50
                ElseIf LastCol = 5 Or LastCol = 6 Then
                    C.MaxLength = 50
                ElseIf LastCol = 7 Then
                    C.MaxLength = 30
                ElseIf LastCol = 9 Then
                    C.MaxLength = 10
                ElseIf LastCol = 14 Or LastCol = 15 Then
                    C.MaxLength = 10
                End If
                ' Switch to the ComboBox.
                C.Size = DG.CurrentCell.Size
                C.Left = Rect.Left + DG.Left
                C.Top = Rect.Top + DG.Top
                C.BackColor = DG.CurrentCell.Style.BackColor
                C.ForeColor = DG.CurrentCell.Style.ForeColor
                C.Visible = True
                C.Focus()
            ElseIf A = 2 Then
                ' Cell selected.
                Dim Cell As DataGridViewCell = DG.CurrentCell
                Dim Rect As Rectangle = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Cell text and MaxLength.
                If LastCol = 2 Then
                    T.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 12 Then
                    T.MaxLength = 50
                ElseIf LastCol = 4 Or LastCol = 7 Then
                    T.MaxLength = 30
                Else
                    ' Any column not named above gets 12, as for grid 0.
                    T.MaxLength = 12
                End If
                ' Switch to the TextBox.
                T.Size = DG.CurrentCell.Size
                T.Left = Rect.Left + DG.Left
                T.Top = Rect.Top + DG.Top
                T.BackColor = DG.CurrentCell.Style.BackColor
                T.ForeColor = DG.CurrentCell.Style.ForeColor
                T.Visible = True
                T.Focus()
            ElseIf A = 3 Then
                Dim Cell As DataGridViewCell = DG.CurrentCell
                Dim Rect As Rectangle = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Switch to the DatePicker.
                D.Size = DG.CurrentCell.Size
                D.Left = Rect.Left + DG.Left
                D.Top = Rect.Top + DG.Top
                D.BackColor = DG.CurrentCell.Style.BackColor
                D.ForeColor = DG.CurrentCell.Style.ForeColor
                D.Visible = True
                D.Focus()

            End If
        End If
    End Sub
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' The method leaves without opening the dialog when this check fails or when OpenHistory
        ' is True.
        If Users_CheckL(1) = False Then Exit Sub
        If OpenHistory = True Then Exit Sub
        Dim FF As New FrmALA01
        ' The passed code and name are stored in form-level fields before ShowDialog, so they hold
        ' these values while the dialog is open.
        tCode = ttCode
        tName = ttName
        i = FF.ShowDialog(Me)
        If i = vbYes Or i = vbOK Then
            ' The Row argument is replaced by DG0's current row index, so the row that receives
            ' the record is the current one.
            Row = DG0.CurrentRow.Index
            SomethingChanged()
            ' The UUID comes from the first column of the dialog's current row; single quotes are
            ' doubled for the SQL literal, so O'Neil becomes O''Neil.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Convert.ToString(FF.DG(0, FF.DG.CurrentRow.Index).Value).Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' The grid row is filled only when a record came back and its NoName value reads
                ' as False.
                If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then
                    Read_From_ACC_A(DG0, Row, DS, SMoney.Text, 0, 0)
                End If
            End If
            ' DS is cleared after use so the next lookup starts from an empty table.
            DS.Clear()
            SumNumbers(0)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here on
        ' every path that reaches ShowDialog.
        FF.Dispose()
    End Sub
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' This variant gates on a different check and reads from ACC_B instead of ACC_A, but
        ' otherwise follows the same steps.
        If Users_EmpChk(71) = False Then Exit Sub
        If OpenHistory = True Then Exit Sub
        Dim FF As New FrmALA04
        tCode = ttCode
        tName = ttName
        i = FF.ShowDialog(Me)

        If i = vbYes Or i = vbOK Then
            Row = DG0.CurrentRow.Index
            SomethingChanged()
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Convert.ToString(FF.DG(0, FF.DG.CurrentRow.Index).Value).Replace("'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                If DS.Tables("ACC_B").Rows(0)("NoName").ToString = False Then
                    ' Unlike the ACC_A path, the SMoney text is not passed to the fill routine.
                    Read_From_ACC_B(DG0, Row, DS, 0, 0)
                End If
            End If
            DS.Clear()
            SumNumbers(0)
        End If
        FF.Dispose()
    End Sub

End Class
