' Handles the form's toolbar clicks and its DG events: printing and Excel export of DG, refreshing
' with Flex_Ref, and opening other forms for the current row. Handlers hand values to the next
' form through shared variables (T_NumRec, tCode, tCodeR, New_Edit, Is_Save) rather than
' arguments, so these must be set before the form is shown. After a modal form closes, PassGo or
' Is_Save(0) decides whether the data is reloaded.
Partial Public Class FrmAN4
    Inherits System.Windows.Forms.Form

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are assigned before the call instead of being passed to
        ' Print_DataGridView.
        Header = NameKh & " - " & "خلال الفترة من " & F_Date & " " & "ولغاية " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & Betwen.Text
        Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' This is an exact text match, so any other text, including empty, takes the 48 branch.
        If SMoney.Text = "العملة المستخدمة : مختلفة" Then
            T_NumRec = 49
            FrmFixed.ShowDialog(Me)
        Else
            T_NumRec = 48
            FrmFixed.ShowDialog(Me)
        End If
        ' PassGo is read only after the modal dialog closes, and Get_Fields runs before Flex_Ref.
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so no export happens. FilterIndex is 1 for
        ' .xlsx and 2 for .xls.
        Me.Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then
            Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim FrmRec As FrmAA2
        If DG.RowCount > 0 Then
            DG.Focus()
            ' Val returns 0 for an empty or non-numeric cell, which ends the handler. For example,
            ' "12" gives 12.
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If T_NumRec = 0 Then Exit Sub
            If DatabaseType Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & Str(Val(DG.Item(0, DG.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' If no row matches, tCode keeps whatever value it held before.
                If GDR.HasRows Then
                    tCode = GDR("Code")
                End If
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & Str(Val(DG.Item(0, DG.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    tCode = AccessDR("Code")
                End If
                AccessDR.Close()
            End If
            FrmRec = New FrmAA2()
            ' When Users_Check(10) is true the form opens modeless and this handler returns at
            ' once.
            If Users_Check(10) Then
                FrmRec.Show(Me)
            Else
                FrmRec.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error GoTo ErrHandler
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            Dim Frm As FrmAN1
            ' Suppressing the key keeps Enter from moving the selection down, so CurrentRow is
            ' still the row the user pressed Enter on.
            e.SuppressKeyPress = True
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            New_Edit(0) = P04.Enabled
            ' Is_Save(0) is cleared so that only the opened form can trigger the refresh below.
            Is_Save(0) = False
            If T_NumRec = 0 Then Exit Sub
            Frm = New FrmAN1()
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
            ' With the modeless Show, this runs right away, before the user could save anything.
            If Is_Save(0) Then Call Flex_Ref()
        End If
        Exit Sub
ErrHandler:
        MsgBox(Err.Description)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        Me.DG.DefaultCellStyle.BackColor = Color.LightGreen
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
