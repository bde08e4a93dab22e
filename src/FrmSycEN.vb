''' <summary>
''' Edits one PartList record, chosen by NumRec where 0 means a new record, together with its
''' Reference rows, whose Import and Export flags are shown as check cells in DG1. Load copies
''' T_NumRec into NumRec, and Fill_Card reads the record and, when asked, calls Ref to fill the
''' grid. Every edit sets IsChanged, and Majed mirrors it into CmdSave.Enabled, which the New and
''' exit paths then read as "unsaved changes". S_Save checks the fields, calls Is_Older to test for
''' duplicates, writes the record and rewrites its Reference rows. The shared Ok flag reports the
''' result to New and exit, and SExit decides whether FormClosing lets the form close.
''' </summary>
Public Class FrmSycEN
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NumRec As Long = 0
    Dim Ok As Boolean = False
    Dim IsChanged As Boolean = False

    Dim AAdapt As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Captions come from the TAdditional05 and LCommand lists by index; Load runs this once,
    ''' before any data is read.
    ''' </summary>
    Private Sub C_Labels()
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

    ''' <summary>
    ''' Runs from Ref after each Fill, giving the three columns (description, Import, Export) their
    ''' headers and letting column 0 take the spare width.
    ''' </summary>
    Private Sub DG_Size()
        DG1.Columns(0).HeaderText = TAdditional05(114)
        DG1.Columns(1).HeaderText = TAdditional05(67)
        DG1.Columns(2).HeaderText = TAdditional05(68)

        DG1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub Ref()
        On Error Resume Next
        Dim X As Integer
        With DG1
            ' RemoveAt(0) repeated RowCount times empties the grid, because the remaining rows
            ' shift up to index 0 after each removal.
            For X = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next X
            ' A new record (NumRec 0) borrows the Reference rows of Id 1 as its starting flags.
            If NumRec = 0 Then
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Reference] Where [Id] = 1 Order By [HistoryCode]", OCn)
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Reference] Where [Id] = " & NumRec & " Order By [HistoryCode]", OCn)
            End If
            AAdapt.Fill(DS, "Reference")
            Call DG_Size()
            ' Each loaded row adds one grid row. Its description comes from TAdditional05 starting
            ' at index 72, not from the table, so row X=0 shows entry 72 and X=3 shows entry 75.
            For X = 0 To DS.Tables("Reference").Rows.Count - 1
                .RowCount += 1
                System.Windows.Forms.Application.DoEvents()
                .Item(0, X).Value = TAdditional05(72 + X)
                .Rows(X).HeaderCell.Value = (X + 1).ToString()

                .Item(1, X).Value = CBool(DS.Tables("Reference").Rows(X).Item("Import").ToString)
                .Item(2, X).Value = CBool(DS.Tables("Reference").Rows(X).Item("Export").ToString)
            Next X
            ' Clear empties the tables but keeps them, so the next Fill into "Reference" or
            ' "PartList" starts with no stale rows.
            DS.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Blanks the fields, then loads record NumRec. When no row is found, the title switches to the
    ''' new-record caption. Oky=False, as passed by CmdNew, keeps the grid's current flags as the
    ''' starting point for the new part.
    ''' </summary>
    Private Sub Fill_Card(ByVal Oky As Boolean)
        On Error Resume Next
        Import.Checked = False
        Export.Checked = False

        Folder.Text = ""

        PartName.Text = ""
        PartCode.Text = ""

        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [PartList] Where [Id] = " & NumRec, OCn)
        AAdapt.Fill(DS, "PartList")

        If DS.Tables("PartList").Rows.Count > 0 Then
            Folder.Text = DS.Tables("PartList").Rows(0).Item("Folder").ToString
            PartCode.Text = DS.Tables("PartList").Rows(0).Item("PartCode").ToString
            PartName.Text = DS.Tables("PartList").Rows(0).Item("PartName").ToString
            Import.Checked = CBool(DS.Tables("PartList").Rows(0).Item("Import").ToString)
            Export.Checked = CBool(DS.Tables("PartList").Rows(0).Item("Export").ToString)
        Else
            Me.Text = TAdditional05(71) & " / " & LCommand(2)
        End If

        If Oky Then
            ' Ref runs while OCn is still open, before the Close below.
            Call Ref()
        End If

        DS.Clear()
        OCn.Close()

        ' Once Load has attached the handlers, the text and check assignments above raise
        ' SomethingChanged, so IsChanged is reset here after the fields are filled.
        IsChanged = False
        Call Majed()
    End Sub

    ''' <summary>
    ''' CmdSave.Enabled is kept equal to IsChanged. CmdNew and Sub_Exit test Enabled to decide
    ''' whether to offer saving.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = True
        Else
            CmdSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok for S_Save, which reads it right after this call.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

        Cmd.CommandText = "SELECT * FROM PartList Where PartCode = ? Or PartName = ?"
        Cmd.Parameters.Clear()
        ' The "?" placeholders are positional, so these parameters must be added in the same order
        ' as they appear in the SQL.
        Cmd.Parameters.AddWithValue("@PartCode", PartCode.Text)
        Cmd.Parameters.AddWithValue("@PartName", PartName.Text)
        Cmd.Connection = OCn
        ' Every matching row is read. Ok is True when nothing matches, or when each matching row
        ' is this record.
        DR = Cmd.ExecuteReader
        If Not DR.HasRows Then
            Ok = True
        Else
            Ok = True
            While DR.Read()
                ' Example: with NumRec 5 and matching rows of Id 5 and 8, row 8 makes Ok False.
                If DR.Item("Id") <> NumRec Then
                    Ok = False
                End If
            End While
        End If
        DR.Close()
        Cmd.Parameters.Clear()
        OCn.Close()
    End Sub

    ''' <summary>
    ''' Leaves Ok True only when the record and its Reference rows were written without a raised
    ''' error; each failure path sets it to False.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        ' The trimmed text is written back to the boxes, so input made only of spaces fails the
        ' empty checks below and the saved value matches what is shown.
        Folder.Text = Folder.Text.Trim
        PartCode.Text = PartCode.Text.Trim
        PartName.Text = PartName.Text.Trim

        If PartCode.Text = "" Then
            MsgBox(LMessage(207), vbExclamation, STitle)
            PartCode.Focus()
            Ok = False
            Exit Sub
        End If

        If PartName.Text = "" Then
            MsgBox(LMessage(206), vbExclamation, STitle)
            PartName.Focus()
            Ok = False
            Exit Sub
        End If

        Call Is_Older()

        If Ok Then
            ' Err is cleared after Is_Older, so the Err.Number check below sees only errors from
            ' these write steps.
            Err.Clear()
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

            ' A new record is first inserted blank, and its Id is then taken as the highest Id.
            ' NumRec keeps that Id, so a later save updates the row instead of inserting again.
            If NumRec = 0 Then
                Cmd.CommandText = "Insert Into PartList ([PartCode], [PartName], [Export], [Import], [Folder], [Email]) Values ('', '', False, False, '', '')"
                Cmd.Connection = OCn
                Cmd.ExecuteNonQuery()

                Cmd.CommandText = "SELECT * FROM PartList Order By [Id] DESC"
                DR = Cmd.ExecuteReader
                DR.Read()
                NumRec = DR.Item("Id")
                DR.Close()

            End If

            ' Export.Checked and Import.Checked are concatenated into the SQL as True or False
            ' text; the three text fields go in as parameters.
            Cmd.CommandText = "UPDATE [PartList] SET [PartCode] = ?, [PartName] = ?, [Folder] = ?, [Export] = " & Export.Checked & ", [Import] = " & Import.Checked & " Where [Id] = " & NumRec
            Cmd.Parameters.Clear()
            Cmd.Parameters.AddWithValue("@PartCode", PartCode.Text)
            Cmd.Parameters.AddWithValue("@PartName", PartName.Text)
            Cmd.Parameters.AddWithValue("@Folder", Folder.Text)
            Cmd.Connection = OCn
            Cmd.ExecuteNonQuery()
            Cmd.Parameters.Clear()

            ' All existing Reference rows for this Id are removed, and then one row per grid row
            ' is inserted, so the table ends up exactly matching the grid.
            If NumRec <> 0 Then
                Cmd.CommandText = "Delete From Reference Where Id = " & NumRec
                Cmd.Connection = OCn
                Cmd.ExecuteNonQuery()
            End If
            For I = 0 To DG1.RowCount - 1
                ' HistoryCode follows grid order from 1, so grid row 0 is stored as code 1. Grid
                ' column 2 is stored in Export and column 1 in Import.
                Cmd.CommandText = "Insert Into Reference ([Id], [HistoryCode], [HistoryDesc], [Export], [Import]) Values (" & NumRec & ", " & I + 1 & ", ?, " & CBool(DG1.Item(2, I).Value) & ", " & CBool(DG1.Item(1, I).Value) & ")"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@HistoryDesc", Convert.ToString(DG1.Item(0, I).Value))
                Cmd.Connection = OCn
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
            Next

            ' Under Resume Next, an error in any step above leaves Err.Number set. It is checked
            ' once here, after all writes have been tried.
            If Err.Number <> 0 Then
                MsgBox(Err.Description, vbExclamation, STitle)
                OCn.Close()
                PartCode.Focus()
                Ok = False
                Exit Sub
            End If
            OCn.Close()
            ' Reached only on the success path, with Ok still True.
            Is_Save(0) = True
            PartCode.Focus()

            IsChanged = False
            Call Majed()
        Else
            MsgBox(LMessage(208), vbExclamation, STitle)
            PartCode.Focus()
            Ok = False
        End If
    End Sub

    ''' <summary>
    ''' Ok starts True, so the form clears right away when there is nothing to save or when the
    ''' answer is neither Cancel nor Yes. After Yes, the form clears only if S_Save succeeded.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(18), vbAbortRetryIgnore + vbQuestion + vbOKCancel, STitle)
            If Answer = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then
                Call S_Save()
            End If
        End If
        If Ok Then
            NumRec = 0
            ' False keeps the grid's flags as the new record's defaults.
            Call Fill_Card(False)
            PartCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The chosen path is stored with a trailing backslash, so "C:\Data" becomes "C:\Data\" and a
    ''' path already ending in "\" is kept as it is.
    ''' </summary>
    Private Sub CmdFolder_Click(sender As Object, e As EventArgs) Handles CmdFolder.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub


    ''' <summary>
    ''' Closes at once when there is nothing to save or Users_Check(3) is false. Otherwise Cancel
    ''' keeps the form open, Yes closes only after a successful save, and any other answer closes
    ''' without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled = True And Users_Check(3) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), vbAbortRetryIgnore + vbQuestion + vbOKCancel, STitle)
            If Answer = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then
                Call S_Save()
            End If
            Me.Cursor = Cursors.Default
            ' SExit must be set before Me.Close, because FormClosing reads it to decide whether to
            ' cancel.
            SExit = Ok
            If Ok Then
                Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If

    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Clearing SExit makes the unsaved-changes prompt run again on every Exit click.
        SExit = False
        Call Sub_Exit()
    End Sub

    ''' <summary>
    ''' Escape exits; F9 and F10 act only while their buttons are enabled.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call C_Labels()

        NumRec = T_NumRec

        Call Fill_Card(True)

        ' Handlers are attached after Fill_Card, so the first load does not mark the record as
        ' changed.
        For Each ctrl In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            End If
            ' Only controls whose AccessibleName is "K" get Field_KeyDown.
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    ''' <summary>
    ''' A close not started by Sub_Exit (SExit False) runs the prompt first. Answering Cancel, or a
    ''' failed save, leaves SExit False, and the close is cancelled.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not SExit Then
            Call Sub_Exit()
        End If
        e.Cancel = Not SExit
    End Sub

    ''' <summary>
    ''' Toggles the Import or Export cell of the current row; clicks on column 0 only mark the form
    ''' as changed.
    ''' </summary>
    Private Sub DG1_Click(sender As Object, e As EventArgs) Handles DG1.Click
        Dim P As Point = DG1.PointToClient(MousePosition)
        ' HitTest filters out clicks on headers or empty grid space, which would otherwise toggle
        ' whatever cell is current.
        If DG1.HitTest(P.X, P.Y).Type <> DataGridViewHitTestType.Cell OrElse DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 1 Then
            DG1.Item(1, DG1.CurrentRow.Index).Value = Not DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            DG1.Item(2, DG1.CurrentRow.Index).Value = Not DG1.Item(2, DG1.CurrentRow.Index).Value
        End If

        If Not IsChanged Then
            IsChanged = True
            Call Majed()
        End If

    End Sub

    ''' <summary>
    ''' Same toggle and change marking as DG1_Click.
    ''' </summary>
    Private Sub DG1_DoubleClick(sender As Object, e As EventArgs) Handles DG1.DoubleClick
        Dim P As Point = DG1.PointToClient(MousePosition)
        If DG1.HitTest(P.X, P.Y).Type <> DataGridViewHitTestType.Cell OrElse DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 1 Then
            DG1.Item(1, DG1.CurrentRow.Index).Value = Not DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            DG1.Item(2, DG1.CurrentRow.Index).Value = Not DG1.Item(2, DG1.CurrentRow.Index).Value
        End If

        If Not IsChanged Then
            IsChanged = True
            Call Majed()
        End If

    End Sub

    ''' <summary>
    ''' A left double-click on the Import or Export header checks every row in that column, and a
    ''' right double-click clears them all. Column 0 is ignored.
    ''' </summary>
    Private Sub DG1_ColumnHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DG1.ColumnHeaderMouseDoubleClick
        Dim X As Integer

        If e.ColumnIndex > 0 Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                For X = 0 To DG1.RowCount - 1
                    DG1.Item(e.ColumnIndex, X).Value = True
                Next
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                For X = 0 To DG1.RowCount - 1
                    DG1.Item(e.ColumnIndex, X).Value = False
                Next
            End If

            If Not IsChanged Then
                IsChanged = True
                Call Majed()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Re-applies the cyan and white alternating row colours each time a cell is formatted.
    ''' </summary>
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Only the first change calls Majed; later changes find IsChanged already True.
    ''' </summary>
    Private Sub SomethingChanged()

        If Not IsChanged Then
            IsChanged = True
            Call Majed()
        End If

    End Sub

End Class
