' Edits one PartList record and its per-record Reference rows, stored in an Access database file
' beside the executable. Me_Load takes the record Id from T_NumRec, Fill_Card loads the text and
' check fields, and Ref fills the grid with one row per Reference entry. Edits in text boxes,
' check boxes and the grid set IsChanged, and Majed mirrors that flag onto the Save button. S_Save
' validates the fields, checks for duplicates through Is_Older, writes the part row, then replaces
' all of its Reference rows. The shared Ok flag carries the result back to the New and exit paths,
' which prompt before discarding edits.
Imports System.Data.OleDb
Public Class FrmSycAN
    ''' <summary>
    ''' True once leaving is allowed; FormClosing cancels the close while it stays False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Scratch DataSet reused by every load; each load ends with DS.Clear() so the next Fill does
    ''' not add to old rows.
    ''' </summary>
    Dim DS As New DataSet()
    ''' <summary>
    ''' Id of the PartList record being edited; 0 means a new record not yet inserted, and S_Save
    ''' replaces it with the inserted row's Id.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Result flag shared by Is_Older, S_Save and the New and exit handlers; callers preset it to
    ''' True and S_Save clears it on any failed check.
    ''' </summary>
    Dim Ok As Boolean = False
    Dim IsChanged As Boolean = False
    Dim AAdapt As New OleDbDataAdapter

    Private Sub C_Labels()
        ' Captions come from the TAdditional05 and LCommand string tables by fixed index.
        Me.Text = TAdditional05(71) & " ..."
        Label1.Text = TAdditional05(64) & " : "
        Label5.Text = TAdditional05(65) & " : "
        Label3.Text = TAdditional05(69) & " : "
        Import.Text = TAdditional05(67)
        Export.Text = TAdditional05(68)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdFolder.Text = LCommand(116)
    End Sub
    Private Sub DG_Size()
        ' Column 0 holds the entry text and fills the leftover width; columns 1 and 2 hold the
        ' Import and Export flags as Booleans.
        DG1.Columns(0).HeaderText = TAdditional05(114)
        DG1.Columns(1).HeaderText = TAdditional05(67)
        DG1.Columns(2).HeaderText = TAdditional05(68)
        DG1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    Private Sub Ref()
        On Error Resume Next
        With DG1
            Dim I As Integer
            ' Removes at index 0 once per starting row, so every row is gone whatever the count.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' A new record (NumRec 0) is shown with the Reference flags stored under Id 1, so it
            ' starts from that record's settings.
            If NumRec = 0 Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Reference] Where [Id] = 1 Order By [HistoryCode]", OCn)
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Reference] Where [Id] = " & NumRec & " Order By [HistoryCode]", OCn)
            End If
            AAdapt.Fill(DS, "Reference")
            DG_Size()
            For I = 0 To DS.Tables("Reference").Rows.Count - 1
                .RowCount += 1
                Application.DoEvents()
                .Item(0, I).Value = TAdditional05(I + 72)
                .Rows(I).HeaderCell.Value = (I + 1).ToString
                .Item(1, I).Value = CBool(DS.Tables("Reference").Rows(I)("Import").ToString)
                .Item(2, I).Value = CBool(DS.Tables("Reference").Rows(I)("Export").ToString)
            Next
            ' Emptying the tables keeps the next Fill from appending to these rows.
            DS.Clear()
        End With
    End Sub
    Private Sub Fill_Card(ByVal Oky As Boolean)
        On Error Resume Next
        ' Fields are blanked first so a missing record leaves an empty form.
        Import.Checked = False
        Export.Checked = False
        Folder.Text = ""
        PartName.Text = ""
        PartCode.Text = ""

        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

        AAdapt = New OleDbDataAdapter("SELECT * FROM [PartList] Where [Id] = " & NumRec, OCn)
        AAdapt.Fill(DS, "PartList")
        ' No row means a new record, and the title gets the New caption appended.
        If DS.Tables("PartList").Rows.Count > 0 Then
            Folder.Text = DS.Tables("PartList").Rows(0)("Folder").ToString
            PartCode.Text = DS.Tables("PartList").Rows(0)("PartCode").ToString
            PartName.Text = DS.Tables("PartList").Rows(0)("PartName").ToString
            Import.Checked = CBool(DS.Tables("PartList").Rows(0)("Import").ToString)
            Export.Checked = CBool(DS.Tables("PartList").Rows(0)("Export").ToString)
        Else
            Me.Text = TAdditional05(71) & " / " & LCommand(2)
        End If
        ' Only the first load rebuilds the grid; CmdNew passes False, so a new record keeps the
        ' grid's current flags as its starting values.
        If Oky Then
            Ref()
        End If
        DS.Clear()
        OCn.Close()
        ' Assigning the fields above fires the change handlers once they are attached, so the flag
        ' is reset afterwards and Save is disabled again.
        IsChanged = False
        Majed()
    End Sub
    Private Sub Majed()
        ' Save is enabled exactly while there are unsaved edits.
        If IsChanged Then
            CmdSave.Enabled = True
        Else
            CmdSave.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Sets Ok to True when no branch has this code or name, or when every match found is this
    ''' same record.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

        ' OLE DB matches ? placeholders by position, so the parameters must be added in this
        ' order; their names are not used.
        Cmd.CommandText = "SELECT * FROM PartList Where PartCode = ? Or PartName = ?"
        Cmd.Parameters.Clear()
        Cmd.Parameters.AddWithValue("@PartCode", PartCode.Text)
        Cmd.Parameters.AddWithValue("@PartName", PartName.Text)
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        Cmd.Parameters.Clear()
        If Not DR.HasRows Then
            Ok = True
        Else
            Ok = True
            ' Any matching row whose Id differs from NumRec clears Ok, so an edited record does
            ' not clash with its own stored row.
            While DR.Read()
                If DR("Id") <> NumRec Then
                    Ok = False
                End If
            End While
        End If
        DR.Close()
        OCn.Close()
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        Dim I As Integer
        ' Trimming writes back into the boxes, which also marks the form changed when text loses
        ' spaces.
        Folder.Text = Folder.Text.Trim
        PartCode.Text = PartCode.Text.Trim
        PartName.Text = PartName.Text.Trim
        If PartCode.Text = "" Then
            MsgBox(LMessage(207), MsgBoxStyle.Exclamation, STitle)
            PartCode.Focus()
            Ok = False
        ElseIf PartName.Text = "" Then
            MsgBox(LMessage(206), MsgBoxStyle.Exclamation, STitle)
            PartName.Focus()
            Ok = False
        Else
            ' Is_Older sets Ok; a code or name already held by another record stops the save with
            ' LMessage(208).
            Is_Older()
            If Ok Then
                ' Clearing Err here means the check further down reports only failures from the
                ' database writes that follow.
                Err.Clear()

                PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

                ' A new record is first inserted blank and its Id read from the row with the
                ' highest Id, so the UPDATE below serves both new and existing records.
                If NumRec = 0 Then
                    Cmd.CommandText = "Insert Into PartList ([PartCode], [PartName], [Export], [Import], [Folder], [Email]) Values ('', '', False, False, '', '')"
                    Cmd.Connection = OCn
                    Cmd.ExecuteNonQuery()
                    Cmd.CommandText = "SELECT * FROM PartList Order By [Id] DESC"
                    DR = Cmd.ExecuteReader
                    DR.Read()
                    NumRec = DR("Id")
                    DR.Close()
                End If
                ' The check states are written into the SQL text as True or False, while the three
                ' text values go through positional parameters in placeholder order.
                Cmd.CommandText = "UPDATE [PartList] SET [PartCode] = ?, [PartName] = ?, [Folder] = ?, [Export] = " & Export.Checked & ", [Import] = " & Import.Checked & " Where [Id] = " & NumRec
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@PartCode", PartCode.Text)
                Cmd.Parameters.AddWithValue("@PartName", PartName.Text)
                Cmd.Parameters.AddWithValue("@Folder", Folder.Text)
                Cmd.Connection = OCn
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()

                ' Existing Reference rows are deleted and every grid row inserted afresh, with
                ' HistoryCode numbered from 1 in grid order.
                If NumRec <> 0 Then
                    Cmd.CommandText = "Delete From Reference Where Id = " & NumRec
                    Cmd.Connection = OCn
                    Cmd.ExecuteNonQuery()
                End If

                For I = 0 To DG1.RowCount - 1
                    ' Grid column 2 goes to Export and column 1 to Import, following the column
                    ' list of the INSERT rather than the grid order.
                    Cmd.CommandText = "Insert Into Reference ([Id], [HistoryCode], [HistoryDesc], [Export], [Import]) Values (" & NumRec & ", " & I + 1 & ", ?, " & CBool(DG1(2, I).Value) & ", " & CBool(DG1(1, I).Value) & ")"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@HistoryDesc", Convert.ToString(DG1(0, I).Value))
                    Cmd.Connection = OCn
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()
                Next

                ' With On Error Resume Next every step runs even after a failure, so an error
                ' raised since Err.Clear is reported once here and Ok is cleared.
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                    OCn.Close()
                    PartCode.Focus()
                    Ok = False
                    Exit Sub
                End If
                OCn.Close()
                Is_Save(0) = True
                PartCode.Focus()
                IsChanged = False
                Majed()
            Else
                MsgBox(LMessage(208), MsgBoxStyle.Exclamation, STitle)
                PartCode.Focus()
                Ok = False
            End If
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim I As Integer
        ' Ok starts True so that skipping the prompt, or answering No, still starts a new record;
        ' a failed save after Yes leaves it False and keeps the current one.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' AbortRetryIgnore (2) plus OkCancel (1) gives style 3, the Yes/No/Cancel buttons,
            ' which is why the result is compared with Yes and Cancel.
            I = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If I = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
                If I = MsgBoxResult.Yes Then
                    S_Save()
                End If
            End If
        End If
        If Ok Then
            ' With NumRec 0, Fill_Card finds no row and shows empty fields.
            NumRec = 0
            Fill_Card(False)
            PartCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFolder.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' Mid with start Len and length 1 takes the last character; a backslash is added when
            ' missing, so C:\Data becomes C:\Data\ and D:\ stays as is.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub
    Private Sub Sub_Exit()
        Dim i As Integer
        ' The prompt appears only with unsaved edits and when Users_Check(3) is True; otherwise
        ' leaving is allowed at once.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            i = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If i = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If i = MsgBoxResult.Yes Then
                    S_Save()
                End If
                Me.Cursor = Cursors.Default
                ' SExit copies Ok, so a failed save keeps the form open through FormClosing.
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

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Resetting SExit makes Sub_Exit decide again each time the button is used.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The keys go through the buttons' own handlers, and F9 and F10 act only while their
        ' button is enabled.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        C_Labels()
        ' T_NumRec picks the record; 0 opens the form for a new one.
        NumRec = T_NumRec
        ' The fields are filled before the handlers below are attached, so loading them does not
        ' mark the form changed.
        Fill_Card(True)

        ' Attach handlers: Field_KeyPress/TextChanged for TextBoxes, SomethingChanged for CheckBoxes
        For Each ctl As Control In GetAllControls(Me.Controls)
            If TypeOf ctl Is TextBox Then
                AddHandler DirectCast(ctl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(ctl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctl Is CheckBox Then
                AddHandler DirectCast(ctl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            End If
            If ctl.AccessibleName = "K" Then AddHandler ctl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close from any source goes through Sub_Exit unless leaving was already allowed.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub DG1_Click(sender As Object, e As EventArgs) Handles DG1.Click
        Dim P As Point = DG1.PointToClient(MousePosition)
        ' The hit test limits toggling to clicks on a cell, not on headers or empty space.
        If DG1.HitTest(P.X, P.Y).Type <> DataGridViewHitTestType.Cell OrElse DG1.CurrentCell Is Nothing Then Exit Sub
        ' Only the two flag columns toggle; the text in column 0 is left alone.
        If DG1.CurrentCell.ColumnIndex = 1 Then
            DG1(1, DG1.CurrentRow.Index).Value = Not (DG1(1, DG1.CurrentRow.Index).Value)
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            DG1(2, DG1.CurrentRow.Index).Value = Not (DG1(2, DG1.CurrentRow.Index).Value)
        End If
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub DG1_DoubleClick(sender As Object, e As EventArgs) Handles DG1.DoubleClick
        Dim P As Point = DG1.PointToClient(MousePosition)
        ' Handled like a single click: the same hit test and toggle.
        If DG1.HitTest(P.X, P.Y).Type <> DataGridViewHitTestType.Cell OrElse DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 1 Then
            DG1(1, DG1.CurrentRow.Index).Value = Not (DG1(1, DG1.CurrentRow.Index).Value)
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            DG1(2, DG1.CurrentRow.Index).Value = Not (DG1(2, DG1.CurrentRow.Index).Value)
        End If
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub DG1_ColumnHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DG1.ColumnHeaderMouseDoubleClick
        ' Indexes below 1 are skipped, so only the flag columns are set in bulk.
        If e.ColumnIndex <= 0 Then Exit Sub
        ' A left double click checks every row in that column, a right double click clears them.
        If e.Button = MouseButtons.Left Then
            For I As Integer = 0 To DG1.RowCount - 1
                DG1(e.ColumnIndex, I).Value = True
            Next
        ElseIf e.Button = MouseButtons.Right Then
            For I As Integer = 0 To DG1.RowCount - 1
                DG1(e.ColumnIndex, I).Value = False
            Next
        End If
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Rows alternate cyan and white.
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub SomethingChanged()
        ' Only the first change calls Majed; later ones find the flag already set.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
End Class
