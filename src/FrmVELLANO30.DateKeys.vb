' Handles Enter and Escape in the date boxes TDate1 and TDate2, each paired with its grid through
' the sender's Tag. Enter calls PSetCellValue for LastCol and LastRow, returns focus to the grid
' and moves to the column CCell returns, wrapping to the next row when there is none.
Imports System.Data.SqlClient
Imports Analog
Imports ZXing
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form


    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate1.KeyDown, TDate2.KeyDown
        ' Under On Error Resume Next a failing step is skipped and the handler carries on; a failed
        ' move past the last row ends it.
        On Error Resume Next
        ' A Tag of 1 or 2 finds the grid and date box whose names end in that number.
        Dim DG As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Dim TDat As Object = Controls.Find("TDate" & sender.Tag, True).FirstOrDefault
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(Val(sender.Tag), LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                ' A result of -1 from CCell means no next column in this row, so the cell moves to
                ' the next row at CCell(DG, -1).
                If i = -1 Then
                    Err.Clear()
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If Err.Number <> 0 Then Exit Sub
                    ' An empty first cell takes the value from the row above.
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
                    End If
                    ' A Tag of 2 tests Group1 and any other Tag tests Group2 before copying column
                    ' 1 down from the row above.
                    If Val(sender.Tag) = 2 Then
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" And Coll_Rec.Group1 <> "" Then
                            DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                        End If
                    Else
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" And Coll_Rec.Group2 <> "" Then
                            DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                        End If
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the box without calling PSetCellValue.
                bDoNotEdit = False
                TDat.Visible = False
                DG.Focus()
        End Select
    End Sub


End Class
