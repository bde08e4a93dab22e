''' <summary>
''' Lists the Stock_W records (UUID, Code, Name, Note) in the grid DG and lets the user add, edit,
''' delete, print and export them. Flex_Ref reloads the whole table into DT, binds it to DG and
''' calls S_Enabled, which enables the row-dependent buttons only when rows exist. Adding and
''' editing open FrmCNA3 modally and talk to it through the shared values T_UUID, New_Edit(6) and
''' Is_Save(6). After a saved edit, Write_DG refreshes only the current row using the UUID kept in
''' Ni. After a saved add, the whole grid is reloaded. Deletion first checks Stock_A and Stock_G for
''' rows whose SGroup equals the record's Name.
''' </summary>
Public Class FrmCAA3
    Dim DS As New DataSet
    Dim Ni As String = ""
    Dim DT As New DataTable
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TConstants03(0) & " ..."

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
    End Sub
    Private Sub Write_DG()
        On Error Resume Next
        ' Re-reads the one record whose UUID is in Ni, with quotes doubled, and copies it into the
        ' current grid row, so the current row must still be the edited one. If no row comes back,
        ' Rows(0) fails and On Error Resume Next leaves the old cell values in place. DS.Clear
        ' empties the table so the next read into it starts empty.
        Read_To_DataSet("SELECT * FROM [Stock_W] Where UUID = '" & Replace(Ni, "'", "''") & "'", "Stock_W", DS)
        DG(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
        DG(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_W").Rows(0).Item("Name").ToString
        DG(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_W").Rows(0).Item("Note").ToString
        DS.Clear()
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(137)
        ' P05 depends only on Users_CheckL(137), while the other buttons also need at least one
        ' row.
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(138)
            P04.Enabled = Users_CheckL(136)
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        ' The grid is detached from DT before the reload and rebound after it, so it never shows
        ' DT while DT is being filled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        '_________________________________________________________________________________________________
        Read_To_DataTable("SELECT [UUID], [Code], [Name], [Note] FROM Stock_W Order By [Code]", DT)
        DG.DataSource = DT
        '_________________________________________________________________________________________________
        S_Enabled()

        DG.Columns(1).HeaderText = TConstants03(2)
        DG.Columns(2).HeaderText = TConstants03(3)
        DG.Columns(3).HeaderText = TConstants03(8)

        ' Column 0 holds UUID, following the SELECT order. It is hidden but still read by the
        ' delete and edit handlers as the row key.
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 80
        DG.Columns(2).Width = 200

        DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TConstants(3)
        C_Labels()
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next

        ' A True result from Check_Sync(True) aborts the delete before anything is asked or
        ' changed.
        If Check_Sync(True) Then Exit Sub

        ' When Users_Check(1) is False, no confirmation is asked and 6 (the value of
        ' MsgBoxResult.Yes) is assumed.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            ' Each selected row is judged on its own: a Stock_A or Stock_G row with SGroup equal
            ' to its Name (column 2) blocks it. For example, with three rows selected and one Name
            ' used in Stock_G, two rows are deleted and one message is shown.
            For Each row As DataGridViewRow In DG.SelectedRows
                PassGo = True

                If PassGo Then
                    Read_To_DataSet("SELECT [Number] FROM Stock_A Where [SGroup] = '" & Convert.ToString(DG(2, row.Index).Value).Replace("'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then PassGo = False
                    DS.Clear()
                End If
                If PassGo Then
                    Read_To_DataSet("SELECT [G_UUID] FROM Stock_G Where [SGroup] = '" & Convert.ToString(DG(2, row.Index).Value).Replace("'", "''") & "'", "Stock_G", DS)
                    If DS.Tables("Stock_G").Rows.Count > 0 Then PassGo = False
                    DS.Clear()
                End If

                If PassGo Then
                    ' Last_UUID_History is set before History_Check, and Close_History follows the
                    ' delete. Removing the row from DG avoids a reload.
                    Last_UUID_History = DG(0, row.Index).Value
                    History_Check(20, DG(1, row.Index).Value, "", DG(2, row.Index).Value)
                    DataDelete("Stock_W", " Where [UUID] = '" & Convert.ToString(DG(0, row.Index).Value).Replace("'", "''") & "'", DG(1, row.Index).Value, DG(2, row.Index).Value, 0, False)
                    DG.Rows.RemoveAt(row.Index)
                    Close_History()
                Else
                    MsgBox(LMessage(79), MsgBoxStyle.Exclamation, STitle)
                End If

                ' Lets the form repaint between rows during a long delete.
                Application.DoEvents()
            Next
            Cursor = Cursors.Default
            ' Runs after the loop because the deletes may have emptied the grid.
            S_Enabled()
            Close_Net()
        End If
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Child As New FrmCNA3
        DG.Focus()
        ' P04 handles both the button and a grid double-click. The dialog gets the row UUID
        ' through T_UUID and edit mode from P04.Enabled, and Ni keeps the UUID for Write_DG.
        New_Edit(6) = P04.Enabled
        Is_Save(6) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        Child.ShowDialog(Me)
        If Is_Save(6) = True Then Write_DG()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Child As New FrmCNA3
        Is_Save(6) = False
        New_Edit(6) = True
        ' An empty T_UUID with New_Edit(6) True makes the dialog create a record. The full reload
        ' places the new row by the Order By Code.
        T_UUID = ""
        Child.ShowDialog(Me)
        If Is_Save(6) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printing call.
        Header = "* " & TConstants03(0) & " *" : Footer = ""
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing Enter stops the grid from moving to the next row, so Write_DG later
            ' writes into the row that was opened.
            e.SuppressKeyPress = True
            Dim Child As New FrmCNA3
            New_Edit(6) = P04.Enabled
            Is_Save(6) = False
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            Ni = T_UUID
            Child.ShowDialog(Me)
            If Is_Save(6) = True Then Write_DG()
        End If
    End Sub
End Class
