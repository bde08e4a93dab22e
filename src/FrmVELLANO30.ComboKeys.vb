' Commits and navigates for the three lookup combos, each paired with a grid by its Tag number.
' Enter writes the value through PSetCellValue, focuses the grid, then moves to the column CCell
' gives, or to the next row when CCell returns -1. Escape hides the combo without writing.
Imports MySql.Data.MySqlClient
Imports ACCOUNT.MdlUser
Imports ACCOUNT.MdlMain
Imports ACCOUNT.MdlGeneral
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlReportSetting


Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub ACombo_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown, ACombo2.KeyDown, ACombo3.KeyDown
        ' Errors are swallowed, so a failed step is skipped silently and the handler carries on;
        ' a failed move past the last row ends it.
        On Error Resume Next
        ' Tag 2 finds DG2 and ACombo2, so each combo needs a matching grid.
        Dim DG As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Dim Combo As Object = Me.Controls.Find("ACombo" & sender.Tag, True).FirstOrDefault
        With DG

            Select Case e.KeyCode
                Case Keys.Enter
                    PSetCellValue(Val(sender.Tag), LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        Err.Clear()
                        ' Err.Clear first, so only this move's error can end the handler.
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If Err.Number <> 0 Then Exit Sub
                        ' A blank first cell in the new row takes the previous row's value.
                        If .Item(0, .CurrentRow.Index).Value = "" Then
                            .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                        End If
                        ' Grid 2 copies column 1 down only when Group1 is set; other grids check
                        ' Group2.
                        If Val(sender.Tag) = 2 Then
                            If .Item(1, .CurrentRow.Index).Value = "" And Coll_Rec.Group1 <> "" Then
                                .Item(1, .CurrentRow.Index).Value = .Item(1, .CurrentRow.Index - 1).Value
                            End If
                        Else
                            If .Item(1, .CurrentRow.Index).Value = "" And Coll_Rec.Group2 <> "" Then
                                .Item(1, .CurrentRow.Index).Value = .Item(1, .CurrentRow.Index - 1).Value
                            End If
                        End If
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    ' Resetting bDoNotEdit before hiding lets editing resume.
                    bDoNotEdit = False
                    Combo.Visible = False
                    .Focus()
            End Select
        End With
    End Sub


End Class
