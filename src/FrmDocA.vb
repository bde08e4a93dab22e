' Shows and edits the document list attached to the current record (T_UUID). Each grid row holds a
' description in column 0 and a file name in column 1, relative to Users_DocFolder. Ref fills the
' grid from Stock_I rows with Num = -20, and S_Save writes it back by deleting that set and
' inserting it again. Cells are edited through the overlay textbox Text1: pEditGrid and
' Activation_Item open it over a cell, and PSetCellValue writes it back. Selecting a row calls
' Load_Picx1 to preview its file, and closing goes through Sub_Exit, which uses the SExit flag to
' decide whether FormClosing is cancelled.
Imports System.IO


Public Class FrmDocA

    ''' <summary>
    ''' Set to False by S_Save when Check_Sync reports a conflict, so Sub_Exit keeps the form open
    ''' after a failed save.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' FormClosing lets the form close only when this is True.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet()

    ''' <summary>
    ''' LastCol and LastRow hold the cell that Text1 is editing, because the current cell can change
    ''' before the edit is committed.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' True while the Text1 overlay is open with an uncommitted edit.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False


    Private Sub C_Labels()
        Text = TAdditional10(0)

        CmdExit.Text = LCommand(1)
        CmdSave.Text = LCommand(3)
        Cmd_Del.Text = LCommand(66)
        Cmd_Photo.Text = LCommand(67)

        ' In history mode saving is off, which also disables F10 and the save prompt in Sub_Exit.
        CmdSave.Enabled = Not OpenHistory

        DG.Columns(0).HeaderText = TAdditional10(1)

    End Sub


    Private Sub Ref()
        On Error Resume Next
        Dim r As Integer
        With DG
            ' Removing row 0 once per existing row clears the grid, which is unbound.
            For r = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next r

            If Not OpenHistory Then
                ' Only rows with Num = -20 belong to this list, while the history data set reads
                ' the whole table.
                Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & T_UUID & "' And [Num] = -20", "Stock_I", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_I]", "Stock_I", DS)
            End If

            DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            For r = 0 To DS.Tables("Stock_I").Rows.Count - 1
                .RowCount += 1
                .Item(0, r).Value = DS.Tables("Stock_I").Rows(r)("SDesc").ToString
                .Item(1, r).Value = DS.Tables("Stock_I").Rows(r)("Note").ToString

            Next r

            ' Adds 50 spare blank rows for new entries; S_Save skips rows whose description is
            ' empty.
            .RowCount = .RowCount + 50

            ' Clears the reused DataSet so the next Ref does not append to old rows.
            DS.Clear()

            For r = 0 To .RowCount - 1
                .Rows(r).HeaderCell.Value = (r + 1).ToString
            Next r

        End With

        DG.Focus()

    End Sub


    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' The write happens only while the overlay is shown, so a second commit from a click
            ' after Enter does not overwrite the cell.
            If Text1.Visible Then
                .Item(Col, Row).Value = Text1.Text
                Text1.Visible = False
            End If

            bDoNotEdit = False

        End With
    End Sub

    ''' <summary>
    ''' Records the edited cell in every case, but only A = 2 shows the overlay.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim Rec As Rectangle

        bDoNotEdit = True

        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 2 Then
            With DG.CurrentCell
                Rec = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                Text1.Size = DG.CurrentCell.Size

                ' Mirrors the cell's left offset across the grid width; for example DG.Width 400,
                ' Rec.Left 50, Rec.Width 100 and DG.Left 10 give Text1.Left = 260.
                Text1.Left = DG.Width - Rec.Width - Rec.Left + DG.Left
                Text1.Top = Rec.Top + DG.Top

                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor

                Text1.Visible = True
                Text1.Focus()

            End With
        End If
    End Sub


    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG

            ' Enter (13) and Escape (27) never open the editor.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                ' Chr(0), sent by F2, edits the existing value with the caret at its end. Any
                ' other character starts empty text and is replayed into Text1 through SendKeys
                ' after it takes focus.
                If Asc(KeyCode) = 0 Then
                    Activation_Item(2)
                    Text1.Text = .Item(Col, Row).Value
                    SendKeys.Send("{End}")

                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")

                End If
            End If

        End With

    End Sub


    Private Sub S_Save()
        On Error Resume Next
        ' A sync conflict aborts before anything is deleted.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If

        Last_UUID_History = T_UUID

        Cursor = Cursors.WaitCursor

        Open_Net()

        ' Delete-then-insert replaces the whole list. A row with a file name but an empty
        ' description is therefore dropped.
        DataDelete("Stock_I", " Where [Num] = -20 And I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

        With DG

            Dim k As Integer
            For k = 0 To .RowCount - 1
                If .Item(0, k).Value <> "" Then
                    ' Apostrophes are doubled for the SQL literal, and Amount is always 0.
                    DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & T_UUID & "', -20, '" & Replace(CStr(.Item(0, k).Value), "'", "''") & "', 0, '" & Replace(CStr(.Item(1, k).Value), "'", "''") & "'", tTPay, tNoInv, 0, False)
                End If
            Next k

        End With

        Close_Net()

        Cursor = Cursors.Default

    End Sub

    Private Sub Load_Picx1(ByVal Row As Integer)
        On Error Resume Next
        Dim s As String

        ' Resets both viewers and the delete button so that a row with no file shows an empty
        ' picture box.
        Web1.Visible = False

        Cmd_Del.Enabled = False

        Picx1.ImageLocation = ""
        Picx1.Refresh()

        Picx1.Visible = True

        If DG.Item(1, Row).Value <> Nothing And DG.Item(1, Row).Value <> "" Then

            If Mid(DG.Item(1, Row).Value, Len(DG.Item(1, Row).Value) - 2, 3).ToUpper = "PDF" Then
                s = "file:///" & Users_DocFolder & DG.Item(1, Row).Value
                Web1.Navigate(s)
                Picx1.Visible = False
                Web1.Visible = True

            Else
                Picx1.Visible = True

                Web1.Visible = False

                Picx1.Load(Users_DocFolder & DG.Item(1, Row).Value)

            End If

            ' Deleting is possible only when the row has a file name.
            Cmd_Del.Enabled = True

        End If 'If DG.Item(1, Row).Value <> Nothing


    End Sub 'Private Sub Load_Picx1(ByVal Row As Integer)

    Private Sub Cmd_Photo_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Photo.Click

        Try
            FrmMain.OpenFileDialog1.Filter = "Adobe PDF Files|*.PDF|Office Documents|*.doc;*.docx;*.xls;*.xlsx|Image Files|*.jpg;*.bmp;*.PNG"
            ' FileName is reset so that cancelling the dialog leaves it empty and skips the
            ' update.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.FilterIndex = 1
            FrmMain.OpenFileDialog1.DefaultExt = "PDF"
            FrmMain.OpenFileDialog1.Title = "Add a Document from file ..."
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.InitialDirectory = Users_DocFolder
            FrmMain.OpenFileDialog1.ShowDialog()

            Dim xPath As String
            If FrmMain.OpenFileDialog1.FileName <> "" Then

                xPath = Path.GetDirectoryName(FrmMain.OpenFileDialog1.FileName)

                ' Appends a trailing backslash so the folder can be compared with Users_DocFolder,
                ' which is joined directly to file names elsewhere.
                If Mid(xPath, Len(xPath), 1) <> "\" Then xPath = xPath & "\"

                ' Files chosen outside the document folder are copied into it. If a file of that
                ' name already exists, File.Copy throws and the Catch block reports it.
                If xPath <> Users_DocFolder Then File.Copy(FrmMain.OpenFileDialog1.FileName, Users_DocFolder & FrmMain.OpenFileDialog1.SafeFileName)

                DG.Item(1, DG.CurrentRow.Index).Value = FrmMain.OpenFileDialog1.SafeFileName

                ' An empty description defaults to the file name.
                If DG.Item(0, DG.CurrentRow.Index).Value = Nothing Or DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = FrmMain.OpenFileDialog1.SafeFileName

                Load_Picx1(DG.CurrentRow.Index)

            End If

        Catch ex As Exception

            MessageBox.Show("Exception Message :" & Chr(13) & Chr(10) & Chr(9) & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub Cmd_Del_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Del.Click

        ' Only the row's cells are cleared and the file stays in the folder; the change is stored
        ' at the next S_Save.
        Picx1.ImageLocation = ""
        Picx1.Refresh()

        DG.Item(0, DG.CurrentRow.Index).Value = ""
        DG.Item(1, DG.CurrentRow.Index).Value = ""

        Web1.Visible = False

        Picx1.Visible = True

        Cmd_Del.Enabled = False

    End Sub

    Private Sub Picx1_DoubleClick(sender As Object, e As System.EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        ' Opens the file with the application associated with its type.
        If DG.Item(1, DG.CurrentRow.Index).Value <> "" Then Process.Start(Users_DocFolder & DG.Item(1, DG.CurrentRow.Index).Value)

    End Sub

    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub


    Private Sub Sub_Exit()

        ' The prompt appears only when saving is enabled and Users_Check(3) passes.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim msg As Integer
            msg = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' Cancel returns without setting SExit, so FormClosing cancels the close.
            If msg = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True

                Cursor = Cursors.WaitCursor

                ' No closes without saving. Yes saves, and a sync conflict in S_Save sets Ok to
                ' False and keeps the form open.
                If msg = MsgBoxResult.Yes Then S_Save()

                Cursor = Cursors.Default

            End If

            SExit = Ok
            If Ok Then Me.Close()

        Else
            SExit = True
            Me.Close()

        End If

    End Sub

    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' Clears the flag so that Sub_Exit decides the close and FormClosing does not run it a
        ' second time.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()

        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()

        End If

    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before C_Labels, which reads TAdditional10.
        Read_TAdditional(10)

        C_Labels()
        Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not SExit Then Sub_Exit()
        ' Closing by any other route, such as the window's close box, also goes through Sub_Exit.
        e.Cancel = Not SExit

    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            ' Enter commits to the recorded cell, then moves to column 0 of the next row and
            ' previews that row.
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)

                DG.Focus()

                If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    Load_Picx1(DG.CurrentRow.Index)
                End If

            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()

            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
                ' The preview index is computed before the queued arrow key moves the selection,
                ' so it uses the current row minus or plus one.
                Load_Picx1(Math.Max(DG.CurrentRow.Index - 1, 0))

            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
                Load_Picx1(DG.CurrentRow.Index + 1)

        End Select

    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG

            If .RowCount > 0 Then

                If e.KeyCode = Keys.F2 Then ' TEXT EDIT
                    ' F2 edits the cell's existing text.
                    pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)

                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    ' F3 copies the value from the same column in the row above.
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value

                    'UP
                ElseIf e.KeyCode = Keys.Up And .CurrentRow.Index <> 0 Then
                    ' KeyDown fires before the selection moves, so the preview targets the row the
                    ' arrow is about to select.
                    Load_Picx1(DG.CurrentRow.Index - 1)

                    'DOWN
                ElseIf e.KeyCode = Keys.Down And (.CurrentRow.Index + 1 <> .RowCount) Then
                    Load_Picx1(DG.CurrentRow.Index + 1)

                ElseIf e.KeyCode = Keys.Enter Then  'ENTER
                    ' Suppresses the grid's own Enter handling so that the move always lands on
                    ' column 0.
                    e.SuppressKeyPress = True

                    If .CurrentRow.Index + 1 <> .RowCount Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                        Load_Picx1(DG.CurrentRow.Index)
                    End If

                    Application.DoEvents()

                End If 'F2

            End If 'Count

        End With 'DG

    End Sub


    Private Sub DG_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick

        ' A click commits any open overlay edit to the cell recorded when editing began, not to
        ' the clicked cell.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)

        Load_Picx1(DG.CurrentRow.Index)

    End Sub

    Private Sub DG_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress

        ' Each typed character opens the overlay, seeded with that character.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)

    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Sets alternating row colours: cyan for default rows and white for alternating rows.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub Text1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress

        ' Blocks apostrophes typed into the editor.
        If e.KeyChar = "'" Then e.Handled = True

    End Sub

End Class
