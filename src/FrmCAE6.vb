''' <summary>
''' Lists the Stock_V records (hidden UUID, Code, Name, Note) in a grid and lets the user add, edit,
''' delete, print and export them. On load, the form reads its caption constants, labels the buttons
''' and fills the grid through Flex_Ref. Adding and editing open FrmCNE6 modally and exchange state
''' with it through the shared T_UUID, New_Edit(6) and Is_Save(6). After a saved edit only the
''' current row is refreshed through Write_DG, while a saved add reloads the whole grid. DS is a
''' shared scratch DataSet that every lookup clears after use.
''' </summary>
Public Class FrmCAE6
    Dim DS As New DataSet
    ''' <summary>
    ''' UUID of the row being edited, set before the editor opens and read afterwards by Write_DG.
    ''' </summary>
    Dim Ni As String = ""

    ''' <summary>
    ''' Backing table for the grid; Flex_Ref refills it and closing the form clears it.
    ''' </summary>
    Dim DT As New DataTable

    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Text = TConstants06(0) & " ..."
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P09.Text = LCommand(19)
        ' Unlike the other buttons, P09's tooltip uses a different LCommand entry from its
        ' caption.
        P09.ToolTipText = LCommand(20)
    End Sub

    ''' <summary>
    ''' Re-reads the single record named by Ni and copies its Code, Name and Note into columns 1–3
    ''' of the current row, avoiding a full reload; if no record comes back, the Rows(0) access
    ''' fails, the error is skipped and the cells keep their old values.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        ' Doubling single quotes keeps the UUID inside the SQL string literal.
        Read_To_DataSet("SELECT * FROM [Stock_V] Where UUID = '" & Replace(Ni, "'", "''") & "'", "Stock_V", DS)
        DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_V").Rows(0).Item("Code").ToString
        DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_V").Rows(0).Item("Name").ToString
        DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_V").Rows(0).Item("Note").ToString
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Add depends only on permission 133; delete and edit also need at least one row; print and
    ''' export need only rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(133)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(134)
            P04.Enabled = Users_CheckL(132)
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Column indexes 0–3 used here and in the handlers follow the SELECT column order, so changing
    ''' that list shifts every index.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""

        DG.ClearSelection()
        DG.DataSource = Nothing
        Read_To_DataTable("SELECT [UUID], [Code], [Name], [Note] FROM Stock_V Order By [Code]", DT)

        DG.DataSource = DT

        ' Called after binding because it reads DG.RowCount.
        S_Enabled()

        DG.Columns(1).HeaderText = TConstants06(2)
        DG.Columns(2).HeaderText = TConstants06(3)
        DG.Columns(3).HeaderText = TConstants06(4)

        ' UUID stays as column 0 although hidden, because edit and delete read it.
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 80
        DG.Columns(2).Width = 200
        DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on every cell format event and sets the alternating cyan/white row colours.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Must run before C_Labels and Flex_Ref, which both read TConstants06.
        Read_TConstants(6)

        Call C_Labels()
        Call Flex_Ref()

    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next

        If Check_Sync(True) Then Exit Sub

        ' The confirmation is asked only when Users_Check(1) is true; otherwise the deletion
        ' proceeds as if Yes had been answered.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) Else T_NumRec = vbYes
        If T_NumRec <> vbYes Then Exit Sub

        Cursor = Cursors.WaitCursor
        Open_Net()

        For Each row As DataGridViewRow In DG.SelectedRows

            ' Reset for each row, so one blocked row does not stop the others.
            PassGo = True
            If PassGo Then

                ' A row is blocked when any Stock_G record's Stock equals this row's Name (column
                ' 2), not its UUID.
                Read_To_DataSet("SELECT [G_UUID] FROM Stock_G Where [Stock] = '" & Replace(Convert.ToString(DG.Item(2, row.Index).Value), "'", "''") & "'", "Stock_G", DS)
                If DS.Tables("Stock_G").Rows.Count > 0 Then PassGo = False
                DS.Clear()

            End If

            If PassGo Then
                Last_UUID_History = DG.Item(0, row.Index).Value

                Call History_Check(26, DG.Item(1, row.Index).Value, "", DG.Item(2, row.Index).Value)

                DataDelete("Stock_V", " Where [UUID] = '" & Replace(Convert.ToString(DG.Item(0, row.Index).Value), "'", "''") & "'", DG.Item(1, row.Index).Value, DG.Item(2, row.Index).Value, 0, False)

                DG.Rows.RemoveAt(row.Index)

                Call Close_History()
            Else
                MsgBox(LMessage(86), vbExclamation, STitle)
            End If

            ' Lets the UI repaint while many selected rows are processed.
            Application.DoEvents()
        Next

        Cursor = Cursors.Default

        ' Deleting may leave the grid empty, so the button states are re-evaluated.
        S_Enabled()

        Call Close_Net()
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmCNE6 As New FrmCNE6

        DG.Focus()
        ' The editor receives P04's enabled state; Is_Save(6) is reset so that only a save made
        ' inside the editor triggers the refresh.
        New_Edit(6) = P04.Enabled
        Is_Save(6) = False

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID

        FrmCNE6.ShowDialog(Me)

        If Is_Save(6) Then Call Write_DG()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmCNE6 As New FrmCNE6

        Is_Save(6) = False
        ' An empty T_UUID with New_Edit(6) True opens a blank record; the grid is reloaded because
        ' the new row's place depends on Code order.
        New_Edit(6) = True
        T_UUID = ""
        FrmCNE6.ShowDialog(Me)
        If Is_Save(6) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TConstants06(0) & " *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid's own Enter handling from moving to the next row, so CurrentRow is
            ' still the edited row when Write_DG runs.
            e.SuppressKeyPress = True
            Dim FrmCNE6 As New FrmCNE6

            New_Edit(6) = P04.Enabled
            Is_Save(6) = False

            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            Ni = T_UUID

            FrmCNE6.ShowDialog(Me)

            If Is_Save(6) Then Call Write_DG()
        End If
    End Sub
End Class
