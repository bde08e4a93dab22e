' Handles Enter and Escape in the ACombo1–3 dropdowns, pairing each combo with its DG grid through
' the shared Tag number. Enter stores the value with PSetCellValue at LastCol/LastRow, refocuses
' the grid and moves to the column CCell returns, or to the next row when it returns -1. Escape
' hides the combo and clears bDoNotEdit.
Imports System.Data.OleDb
Imports ACCOUNT.MdlMenus
Imports ACCOUNT.MdlConnection
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub ACombo_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo3.KeyDown, ACombo2.KeyDown, ACombo1.KeyDown
        ' With errors suppressed, a missing grid or row does not raise; the Enter branch relies on
        ' Err to stop.
        On Error Resume Next
        Dim gridObj As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Dim ACombo As Object = Controls.Find("ACombo" & sender.Tag, True).FirstOrDefault

        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(Val(sender.Tag), LastCol, LastRow)
                gridObj.Focus()
                i = CCell(gridObj, gridObj.CurrentCell.ColumnIndex)

                If i = -1 Then
                    ' Err is reset so that a failure from moving past the last row is seen below
                    ' and ends the handler.
                    Err.Clear()
                    gridObj.CurrentCell = gridObj.Rows(gridObj.CurrentRow.Index + 1).Cells(CCell(gridObj, -1))
                    If Err.Number <> 0 Then Exit Sub
                    ' A new row with an empty first column copies it from the row above.
                    If gridObj.Item(0, gridObj.CurrentRow.Index).Value = "" Then gridObj.Item(0, gridObj.CurrentRow.Index).Value = gridObj.Item(0, gridObj.CurrentRow.Index - 1).Value
                    ' Grid 2 copies column 1 down only when Coll_Rec.Group1 is set; the other
                    ' grids check Group2.
                    If Val(sender.Tag) = 2 Then
                        If gridObj.Item(1, gridObj.CurrentRow.Index).Value = "" And Coll_Rec.Group1 <> "" Then gridObj.Item(1, gridObj.CurrentRow.Index).Value = gridObj.Item(1, gridObj.CurrentRow.Index - 1).Value
                    Else
                        If gridObj.Item(1, gridObj.CurrentRow.Index).Value = "" And Coll_Rec.Group2 <> "" Then gridObj.Item(1, gridObj.CurrentRow.Index).Value = gridObj.Item(1, gridObj.CurrentRow.Index - 1).Value
                    End If
                Else
                    gridObj.CurrentCell = gridObj.Rows(gridObj.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ACombo.Visible = False
                gridObj.Focus()
        End Select
    End Sub

End Class
