''' <summary>
''' Lets the user attach documents to the record named by T_UUID, using a two-column grid of
''' description and file name that is loaded from Stock_I rows with Num -20, or from the history
''' data when OpenHistory is set. Keystrokes never edit cells directly: pEditGrid lays the floating
''' Text1 box over the current cell, and a later Enter, arrow key or click writes its text back
''' through PSetCellValue into the cell saved in LastCol/LastRow. Moving between rows previews that
''' row's file from Users_DocFolder, showing PDFs in Web1 and other files in Picx1. Saving replaces
''' all -20 rows for the record, and every close passes through Sub_Exit, which can ask whether to
''' save.
''' </summary>
Public Class FrmDocE

    ''' <summary>
    ''' Ok is False only when S_Save was stopped by Check_Sync, which keeps the form open.
    ''' FormClosing cancels the close while SExit is False.
    ''' </summary>
    Dim Ok As Boolean, SExit As Boolean
    Dim DS As New DataSet

    ''' <summary>
    ''' LastCol and LastRow hold the cell Text1 is editing, so a commit still lands there after the
    ''' grid's current cell has moved. bDoNotEdit is True while the editor is open.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer, bDoNotEdit As Boolean = False

    Private Sub C_Labels()

        Text = TAdditional10(0)
        CmdExit.Text = LCommand(1)
        CmdSave.Text = LCommand(3)

        Cmd_Del.Text = LCommand(66)
        Cmd_Photo.Text = LCommand(67)

        CmdSave.Enabled = Not OpenHistory

        DG.Columns(0).HeaderText = TAdditional10(1)

    End Sub

    Private Sub Ref()
        On Error Resume Next

        With DG
            ' Removing row 0 once per existing row empties the grid before it is refilled.
            For X As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            If Not OpenHistory Then
                ' Doubling quotes keeps a quote in T_UUID from ending the SQL literal. Num -20
                ' picks out this form's document rows.
                Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & Replace(T_UUID, "'", "''") & "' And [Num] = -20", "Stock_I", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_I]", "Stock_I", DS)
            End If

            DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            ' Column 0 takes the description (SDesc) and column 1 the file name (Note), one grid
            ' row per table row.
            For X As Integer = 0 To DS.Tables("Stock_I").Rows.Count - 1
                .RowCount += 1
                .Item(0, X).Value = DS.Tables("Stock_I").Rows(X).Item("SDesc").ToString
                .Item(1, X).Value = DS.Tables("Stock_I").Rows(X).Item("Note").ToString
            Next

            ' Fifty blank rows give room for new documents, and DS is emptied once its rows have
            ' been copied into the grid.
            .RowCount += 50
            DS.Clear()
            For X As Integer = 0 To .RowCount - 1
                ' Row headers count from 1, so row index 0 shows "1".
                .Rows(X).HeaderCell.Value = (X + 1).ToString
            Next
        End With

        DG.Focus()

    End Sub

    ''' <summary>
    ''' Writes the cell only when the editor is visible, so a second call after a commit changes
    ''' nothing. Either way it ends edit mode.
    ''' </summary>
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                .Item(Col, Row).Value = Text1.Text
                Text1.Visible = False
            End If
            bDoNotEdit = False
        End With

    End Sub

    ''' <summary>
    ''' Every call records the target cell and sets edit mode, but only A = 2 shows the editor. The
    ''' cell rectangle is relative to the grid, so the grid's own Left and Top are added to it.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next

        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 2 Then
            With DG.CurrentCell
                Dim R As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = R.Left + DG.Left
                Text1.Top = R.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If

    End Sub

    Private Sub pEditGrid(KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next

        ' Enter and Escape never open the editor. F2 is passed in as Chr(0) from DG_KeyDown.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' For F2 the editor starts with the cell's current text. Any other character clears
            ' the editor and sends that key to the now-focused Text1 through Key_Text, and {End}
            ' then puts the caret after it.
            Select Case Asc(KeyCode)
                Case 0 ' F2
                    Activation_Item(2)
                    Text1.Text = CStr(DG.Item(Col, Row).Value)
                    SendKeys.Send("{End}")
                Case Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
            End Select
        End If

    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' Setting Ok to False here makes Sub_Exit keep the form open.
        If Check_Sync(True) Then Ok = False : Exit Sub

        Last_UUID_History = T_UUID

        Cursor = Cursors.WaitCursor
        Open_Net()
        ' Deleting first and then reinserting makes the grid the whole new set, so rows cleared in
        ' the grid disappear from the table.
        DataDelete("Stock_I", " Where [Num] = -20 And I_UUID = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)

        With DG
            For X As Integer = 0 To .RowCount - 1
                ' A row with a blank description is not saved, even if it has a file name. Amount
                ' is always stored as 0.
                If .Item(0, X).Value <> "" Then
                    DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                               "'" & Replace(T_UUID, "'", "''") & "', -20, '" & Replace(CStr(.Item(0, X).Value), "'", "''") & "', 0, '" & Replace(CStr(.Item(1, X).Value), "'", "''") & "'", tTPay, tNoInv, 0, False)
                End If
            Next
        End With

        Close_Net()
        Cursor = Cursors.Default

    End Sub

    Private Sub Load_Picx1(ByVal Row As Integer)
        On Error Resume Next

        Web1.Visible = False
        Cmd_Del.Enabled = False

        Picx1.ImageLocation = ""
        Picx1.Refresh()
        Picx1.Visible = True

        If DG.Item(1, Row).Value <> Nothing And DG.Item(1, Row).Value <> "" Then
            ' Looks at the last three characters, e.g. "scan.pdf" (8 long) gives Mid from 6, which
            ' is "pdf". A .docx or .xlsx file goes to Picx1.Load instead.
            If Mid(DG.Item(1, Row).Value, Len(DG.Item(1, Row).Value) - 2, 3).ToUpper = "PDF" Then
                Dim URL As String = "file:///" & Users_DocFolder & DG.Item(1, Row).Value
                Web1.Navigate(URL)
                Picx1.Visible = False
                Web1.Visible = True
            Else
                Picx1.Visible = True
                Web1.Visible = False
                Picx1.Load(Users_DocFolder & DG.Item(1, Row).Value)
            End If

            ' Delete is enabled only when the row has a file name.
            Cmd_Del.Enabled = True

        End If

    End Sub

    Private Sub Cmd_Photo_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Photo.Click
        Try
            With FrmMain.OpenFileDialog1
                .Filter = "Adobe PDF Files|*.PDF|Office Documents|*.doc;*.docx;*.xls;*.xlsx|Image Files|*.jpg;*.bmp;*.PNG"
                .FileName = ""
                .FilterIndex = 1
                .DefaultExt = "PDF"
                .Title = "Add a Document from file ..."
                .ValidateNames = False
                .InitialDirectory = Users_DocFolder
                .ShowDialog()
                If .FileName <> "" Then
                    Dim DocPathfrom As String = System.IO.Path.GetDirectoryName(.FileName)
                    ' Users_DocFolder is joined directly to file names elsewhere, so the chosen
                    ' directory gets a trailing backslash before the two are compared.
                    If Mid(DocPathfrom, Len(DocPathfrom), 1) <> ("\") Then DocPathfrom = DocPathfrom + "\"
                    ' Files are copied into the documents folder only when they come from
                    ' somewhere else. File.Copy does not overwrite, so an existing name raises an
                    ' exception, and the Catch shows it. The grid stores only the bare file name.
                    If DocPathfrom <> Users_DocFolder Then IO.File.Copy(.FileName, Users_DocFolder & .SafeFileName)
                    DG.Item(1, DG.CurrentRow.Index).Value = .SafeFileName
                    ' An empty description defaults to the file name.
                    If DG.Item(0, DG.CurrentRow.Index).Value = Nothing Or DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = .SafeFileName
                    End If

                    Load_Picx1(DG.CurrentRow.Index)
                End If
            End With

        Catch ex As Exception
            MessageBox.Show("Exception Message :" & Chr(13) & Chr(10) & Chr(9) & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Cmd_Del_Click(sender As Object, e As EventArgs) Handles Cmd_Del.Click
        Picx1.ImageLocation = ""
        Picx1.Refresh()

        ' Only the grid row is cleared and the file stays on disk. The database changes on the
        ' next save, when the blank row is skipped.
        DG.Item(0, DG.CurrentRow.Index).Value = ""
        DG.Item(1, DG.CurrentRow.Index).Value = ""

        Web1.Visible = False
        Picx1.Visible = True
        Cmd_Del.Enabled = False
    End Sub

    Private Sub Picx1_DoubleClick(sender As Object, e As EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        If DG.Item(1, DG.CurrentRow.Index).Value <> "" Then
            ' Process.Start opens the file with whatever program is associated with its type.
            Process.Start(Users_DocFolder & DG.Item(1, DG.CurrentRow.Index).Value)
        End If
    End Sub

    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub Sub_Exit()
        ' The prompt appears only when saving is enabled and Users_Check(3) passes. Style 35 is
        ' Yes/No/Cancel (3) plus the question icon (32).
        If CmdSave.Enabled And Users_Check(3) Then
            Dim T As Integer = MsgBox(LMessage(17), 35, STitle)
            If T = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If T = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default

            ' Answering No leaves Ok True and closes without saving. A Yes that Check_Sync stops
            ' leaves the form open.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Sub_Exit's own Me.Close runs FormClosing again with SExit already True, so the user is
        ' not asked twice.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The label texts must be read before C_Labels uses TAdditional10.
        Read_TAdditional(10)
        C_Labels()
        Ref()

    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Enter commits the edit and moves to column 0 of the next row, except on the last
                ' row.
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
                ' SendKeys is processed later, so CurrentRow is still the old row here. The
                ' preview index is clamped at 0 for the top row.
                Load_Picx1(Math.Max(DG.CurrentRow.Index - 1, 0))
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
                Load_Picx1(DG.CurrentRow.Index + 1)
        End Select

    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.Up And DG.CurrentRow.Index <> 0 Then
                ' The arrow key has not moved the grid yet, so the row it will reach is previewed
                ' now.
                Load_Picx1(DG.CurrentRow.Index - 1)
            ElseIf e.KeyCode = Keys.Down And DG.CurrentRow.Index + 1 <> DG.RowCount Then
                Load_Picx1(DG.CurrentRow.Index + 1)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own Enter move and keeps KeyPress from
                ' passing it to pEditGrid.
                e.SuppressKeyPress = True
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    Load_Picx1(DG.CurrentRow.Index)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while the editor is open commits its text to the cell where it was opened, not
        ' the clicked cell.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
        Load_Picx1(DG.CurrentRow.Index)
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        ' Every typed character goes to pEditGrid, which ignores Enter (13) and Escape (27).
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' These set grid-wide styles, giving cyan rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress
        ' Apostrophes are blocked while typing, and the save code still doubles any quotes that
        ' reach a cell.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

End Class
