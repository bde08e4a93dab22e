''' <summary>
''' Lists the Stock_V records (UUID, Code, Name, Note) in the grid and lets the user add, edit,
''' delete, print or export them. Flex_Ref reloads the whole query into DT and rebinds the grid,
''' then S_Enabled sets the buttons from user permissions and from whether any rows exist. Add and
''' edit open FrmCNA6 modally, passing the target through the shared T_UUID and New_Edit(6) and
''' reading the outcome back from Is_Save(6). After a saved add the grid is reloaded, while a saved
''' edit refreshes only the current row through Write_DG, using the UUID kept in Ni.
''' </summary>
Public Class FrmCAA6
    ''' <summary>
    ''' Scratch DataSet reused for single lookups; it is cleared after each use so the next
    ''' Read_To_DataSet starts empty.
    ''' </summary>
    Dim DS As New DataSet
    Dim Ni As String = ""
    Dim DT As New DataTable

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TConstants06(0) & " ..."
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
        ' Re-reads the one record just saved and overwrites the Code, Name and Note cells of the
        ' current row in place, so there is no full reload. If no row comes back, the Rows(0)
        ' accesses fail and On Error Resume Next leaves the cells unchanged.
        Read_To_DataSet("SELECT * FROM [Stock_V] Where UUID = '" & Ni & "'", "Stock_V", DS)
        DG(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_V").Rows(0).Item("Code").ToString
        DG(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_V").Rows(0).Item("Name").ToString
        DG(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_V").Rows(0).Item("Note").ToString
        DS.Clear()
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(133) ' اضافة
        ' Add depends only on permission. Delete, edit, print and export also need at least one
        ' row, and are disabled otherwise.
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(134) ' حذف
            P04.Enabled = Users_CheckL(132) ' تعديل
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
        Me.Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        ' Column order follows the SELECT: 0 is UUID (hidden), 1 Code, 2 Name and 3 Note, which
        ' the headers, widths and every DG(n, row) lookup in this form rely on.
        Read_To_DataTable("SELECT [UUID], [Code], [Name], [Note] FROM Stock_V Order By [Code]", DT)
        DG.DataSource = DT
        S_Enabled()
        DG.Columns(1).HeaderText = TConstants06(2)
        DG.Columns(2).HeaderText = TConstants06(3)
        DG.Columns(3).HeaderText = TConstants06(4)
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(2).Width = 200
        DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell format, reapplying the grid-wide colours that give alternating cyan
        ' and white rows.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close() : Exit Sub
        If e.KeyCode = System.Windows.Forms.Keys.F5 Then Flex_Ref() : Exit Sub
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Constants for set 6 are loaded first, because the labels and column headers read
        ' TConstants06.
        Read_TConstants(6)
        C_Labels()
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' When Users_Check(1) is true the user must confirm; otherwise the delete proceeds as if
        ' Yes was chosen.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) Else T_NumRec = vbYes
        If T_NumRec = vbYes Then
            Dim ROW As DataGridViewRow
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each ROW In DG.SelectedRows
                PassGo = True
                If PassGo Then ' اﻷستعمال
                    ' Checks whether this row's Name (column 2, single quotes doubled) appears as
                    ' Stock in Stock_G. Any match blocks the delete and shows LMessage(86)
                    ' instead.
                    Read_To_DataSet("SELECT [G_UUID] FROM Stock_G Where [Stock] = '" & Replace(Convert.ToString(DG(2, ROW.Index).Value), "'", "''") & "'", "Stock_G", DS)
                    If DS.Tables("Stock_G").Rows.Count > 0 Then PassGo = False
                    DS.Clear()
                End If
                If PassGo Then ' تسجيل حركة تصنيف حذف
                    ' History entry 26 is written with the row's UUID, Code and Name before the
                    ' Stock_V row is deleted by UUID and removed from the grid.
                    Last_UUID_History = DG(0, ROW.Index).Value
                    History_Check(26, DG(1, ROW.Index).Value, "", DG(2, ROW.Index).Value)
                    DataDelete("Stock_V", " Where [UUID] = '" & DG(0, ROW.Index).Value & "'", DG(1, ROW.Index).Value, DG(2, ROW.Index).Value, 0, False)
                    DG.Rows.RemoveAt(ROW.Index)
                    Close_History()
                Else
                    MsgBox(LMessage(86), vbExclamation, STitle)
                End If
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
        End If
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim X As New FrmCNA6

        DG.Focus()
        ' Passes the edit button's state rather than True, so a double-click opens the record even
        ' without edit permission.
        New_Edit(6) = P04.Enabled
        Is_Save(6) = False

        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Ni keeps the UUID so Write_DG can re-query it after the dialog closes.
        Ni = T_UUID
        X.ShowDialog(Me)

        If Is_Save(6) Then
            Write_DG()
        End If
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim X As New FrmCNA6
        Is_Save(6) = False
        New_Edit(6) = True
        ' An empty T_UUID together with New_Edit(6) = True opens the dialog for a new record; a
        ' saved one is shown by reloading the grid in Code order.
        T_UUID = ""
        X.ShowDialog(Me)
        If Is_Save(6) Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TConstants06(0) & " *" : Footer = ""
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' The export dialog is given the grid itself, not a copy of DT.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid's own Enter handling, which would move to the next row before
            ' CurrentRow is read, and then opens the same edit flow as P04.
            e.SuppressKeyPress = True
            Dim X As New FrmCNA6

            New_Edit(6) = P04.Enabled
            Is_Save(6) = False
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            Ni = T_UUID
            X.ShowDialog(Me)
            If Is_Save(6) Then
                Write_DG()
            End If
        End If
    End Sub


End Class
