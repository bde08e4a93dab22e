' Handles Enter and Esc in the date editors TDate1 and TDate2, each linked by its Tag to the grid
' named DG plus that Tag. Enter passes the edited value to PSetCellValue with LastCol and LastRow,
' then moves the grid's current cell. Esc clears bDoNotEdit, hides the editor and returns focus to
' the grid.
Imports ACCOUNT.MdlConnection
Imports System.Data.SqlClient
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts

Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate1.KeyDown, TDate2.KeyDown
        ' Errors skip the failing statement instead of stopping the handler, and the row move
        ' below relies on this by reading Err.
        On Error Resume Next
        Dim DG As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        With DG
            Dim TDate As Object = Me.Controls.Find("TDate" & sender.Tag, True).FirstOrDefault
            Select Case e.KeyCode
                Case 13 '-------------------------------------> Enter
                    PSetCellValue(Val(sender.Tag), LastCol, LastRow)


                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    ' When CCell returns -1, the cursor goes to the next row instead of staying on
                    ' the same row.
                    If i = -1 Then

                        Err.Clear()
                        ' On the last row this index is out of range, so Err is set and the
                        ' handler exits.
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If Err.Number <> 0 Then Exit Sub
                        ' An empty first column takes the previous row's value.
                        If .Item(0, .CurrentRow.Index).Value = "" Then
                            .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                        End If
                        ' Tag 2 checks Coll_Rec.Group1 and any other Tag checks Group2 before
                        ' column 1 is copied down.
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
                Case 27 '-----------------------------------> Esc
                    bDoNotEdit = False
                    TDate.Visible = False
                    .Focus()
            End Select
        End With
    End Sub

End Class
