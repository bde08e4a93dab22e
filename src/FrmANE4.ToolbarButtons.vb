' Serves the toolbar buttons and grid keys of a form that lists records in the grid DG. It prints
' the grid with a header showing the date range, refreshes the grid, opens a settings dialog,
' exports to Excel and opens detail forms for the selected row. Row actions first copy the record
' number from the grid's first column into the shared T_NumRec, then show the next form. Database
' reads go through one of three command and reader pairs, chosen by DatabaseType 0, 1 or 2.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class FrmANE4
    Inherits System.Windows.Forms.Form

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are filled before the print call, from the date range and from the
        ' text of three labels.
        Header = NameKh & " - From " & F_Date & " To " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & Betwen.Text
        ClassPrinterE.Print_DataGridView(Me.DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' Only the exact text "Currency Used : Different" selects 149; any other label text
        ' selects 148.
        Dim with1 = Me.SMoney.Text = "Currency Used : Different"
        If with1 = True Then
            T_NumRec = 149
            FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 148
            FrmFixedE.ShowDialog(Me)
        End If
        ' PassGo is checked after the modal dialog closes; only when it is true are the fields
        ' reloaded and the grid then refreshed.
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        With ExpExcelE
            .DG = Me.DG
            .ShowDialog(Me)
        End With
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim with1 = Me.DG.RowCount > 0
        If with1 = True Then
            Me.DG.Focus()
            ' Val turns a cell of "12abc" into 12, and an empty or non-numeric cell into 0, which
            ' leaves the handler without doing anything.
            T_NumRec = CInt(Val(Me.DG.Item(0, Me.DG.CurrentRow.Index).Value))
            Dim With2 = T_NumRec = 0
            If With2 = True Then
                Exit Sub
            End If
            If DatabaseType = 0 Then
                ' Only the first row is read, and tCode changes only when a row exists, so a
                ' missing number keeps the previous tCode.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & T_NumRec
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                With2 = GDR.HasRows
                If With2 = True Then
                    tCode = CStr(GDR.Item("Code"))
                End If
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & T_NumRec
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                With2 = AccessDR.HasRows
                If With2 = True Then
                    tCode = CStr(AccessDR.Item("Code"))
                End If
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & T_NumRec
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                With2 = MyDR.HasRows
                If With2 = True Then
                    tCode = CStr(MyDR.Item("Code"))
                End If
                MyDR.Close()
            End If
            Dim FrmAA As New FrmAAE2
            ' If Users_Check(10) is true, the form opens modeless; otherwise it opens modal.
            If Users_Check(10) = True Then
                FrmAA.Show(Me)
            Else
                FrmAA.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Any runtime error in this handler is shown as a message box with its description.
        On Error GoTo ErrHandler
        If e.KeyCode = Keys.Enter And Me.DG.RowCount > 0 Then
            ' Suppressing the key keeps Enter from moving to the next row, so CurrentRow stays the
            ' row the user chose.
            e.SuppressKeyPress = True
            GSearch(0) = ""
            T_NumRec = CInt(Val(Me.DG.Item(0, Me.DG.CurrentRow.Index).Value))
            tCodeR = ""
            New_Edit(0) = Me.P04.Enabled
            ' Is_Save(0) is reset here, so the refresh below runs only if the opened form sets it.
            ' With modeless Show, this check runs at once.
            Is_Save(0) = False
            If T_NumRec = 0 Then
                Exit Sub
            End If
            Dim FrmAA As New FrmANE1
            If Users_Check(10) = True Then
                FrmAA.Show(Me)
            Else
                FrmAA.ShowDialog(Me)
            End If
            If Is_Save(0) = True Then
                Call Flex_Ref()
            End If
        End If
        Exit Sub
ErrHandler:
        MsgBox(Err.Description)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Every formatting event sets the grid-wide colours again: rows are light green,
        ' alternating with white.
        Me.DG.DefaultCellStyle.BackColor = Color.LightGreen
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
