' Lists the UUID, Ras and UserName rows of ACC_Z in a grid, ordered by Ras, and lets the user add,
' edit, delete and reload them. Button labels and grid headers come from the TConstants07 and
' LCommand text tables after Read_TConstants(7) runs in Load. Add and edit open FrmCNA7 modally
' and pass state through the shared T_UUID, New_Edit(6) and Is_Save(6) values. The grid is
' reloaded only when Is_Save(6) is True after the dialog closes.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module03
Imports ACCOUNT.Module08
Public Class FrmCAA7

    ''' <summary>
    ''' Holds the query result that the grid is bound to; Flex_Ref refills it and FormClosing
    ''' empties it.
    ''' </summary>
    Dim DT As New DataTable
    Private Sub C_Labels()

        SetDoubleBuffered(DG)

        Me.Text = TConstants07(0) & " ..."

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

        P02.Text = LCommand(4)
        P02.ToolTipText = LCommand(4)

        P03.Text = LCommand(15)
        P03.ToolTipText = LCommand(15)

        P04.Text = LCommand(2)
        P04.ToolTipText = LCommand(2)

        P05.Text = LCommand(23)
        P05.ToolTipText = LCommand(23)

    End Sub
    ''' <summary>
    ''' Add depends only on permission 145. Delete (146) and edit (144) also need at least one row
    ''' in the grid.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next


        P04.Enabled = Users_CheckL(145)

        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(146)
            P03.Enabled = Users_CheckL(144)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If

    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor

        ' The grid is detached from its old binding before the reload, so it rebinds to the
        ' refreshed table.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Read_To_DataTable("SELECT [UUID], [Ras], [UserName] FROM ACC_Z Order By [Ras]", DT)

        DG.DataSource = DT

        S_Enabled()

        ' The hidden UUID column is still read by index 0 as the record key for edit and delete.
        DG.Columns(0).Visible = False

        DG.Columns(1).HeaderText = TConstants07(2)
        DG.Columns(2).HeaderText = TConstants07(3)
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(1).Width = 200

        Cursor = Cursors.Default

    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Rows alternate cyan and white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        Read_TConstants(7)

        C_Labels()
        Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click

        Close()

    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        On Error Resume Next

        ' A True result from Check_Sync(True) cancels the delete.
        If Check_Sync(True) Then Exit Sub

        ' The confirmation box is shown only when Users_Check(1) is True; otherwise 6 (Yes) is
        ' assumed and the delete runs straight away.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) Else T_NumRec = 6

        If T_NumRec = 6 Then

            Cursor = Cursors.WaitCursor
            Open_Net()

            ' For each selected row, the UUID is stored for history, a history entry is written,
            ' the database row is deleted by UUID, and the grid row is removed.
            For Each R As DataGridViewRow In DG.SelectedRows()

                Last_UUID_History = DG.Item(0, R.Index).Value
                History_Check(29, DG.Item(1, R.Index).Value, "", DG.Item(1, R.Index).Value)

                DataDelete("ACC_Z", " Where [UUID] = '" & DG.Item(0, R.Index).Value & "'", DG.Item(1, R.Index).Value, "", 0, False)

                DG.Rows.RemoveAt(R.Index)
                Close_History()

            Next

            Cursor = Cursors.Default

            ' Buttons are re-evaluated, so delete and edit turn off once the grid is empty.
            S_Enabled()
            Close_Net()

        End If

    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click, DG.MouseDoubleClick

        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim FR As New FrmCNA7

        DG.Focus()
        New_Edit(6) = P03.Enabled
        ' Edit passes the current row's UUID, while add (P04_Click) clears T_UUID.
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Is_Save(6) is reset first, so only a save during this dialog triggers the reload.
        Is_Save(6) = False
        FR.ShowDialog(Me)

        If Is_Save(6) Then Flex_Ref()

    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click

        On Error Resume Next

        Dim FR As New FrmCNA7

        New_Edit(6) = True
        Is_Save(6) = False

        T_UUID = ""

        FR.ShowDialog(Me)

        If Is_Save(6) Then Flex_Ref()

    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click

        Flex_Ref()

    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the keypress stops Enter from moving down a row before the editor opens
            ' with the current row.
            e.SuppressKeyPress = True

            Dim FR As New FrmCNA7
            New_Edit(6) = P03.Enabled

            Is_Save(6) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            FR.ShowDialog(Me)

            If Is_Save(6) Then Flex_Ref()

        End If

    End Sub

End Class
