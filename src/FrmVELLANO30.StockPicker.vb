' Fills consecutive rows of the grid named "DG" & Index with stock items chosen in a FrmBLE1
' dialog, but only when Users_CheckL(11) is true and OpenHistory is false. A Yes result loads
' every StockAB row marked SSelect = 'X', and an OK result looks up each row selected in the
' dialog's grid by UUID. Grid 2 fills from Coll_Rec.Stock1; any other grid first calls
' Add_Remove_Gather and uses Stock2. Each filled row is totalled by Sum_Qty, and SomethingChanged
' runs once at the end.
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub Activation_FrmBL1(Index As Integer, ttCode As String, ttName As String, ttGroup As String, Row As Integer, Tag As Integer)
        ' Any failing line is skipped and execution continues with the next one.
        On Error Resume Next
        If Users_CheckL(11) And Not OpenHistory Then
            Dim FrmBLE1 As New FrmBLE1
            Dim p As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
            tCode = ttCode
            tName = ttName
            FrmBLE1.Tag = Tag
            tGroup = ttGroup
            i = FrmBLE1.ShowDialog(Me)
            If i = vbYes Then
                ' The Row argument is replaced by the grid's current row, so filling starts
                ' wherever the cursor is.
                Row = p.CurrentRow.Index
                Dim StockDS As New DataSet
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For v As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    If Index = 2 Then
                        Read_From_Stock_A(p, CodeInv, Row, StockDS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(p.Item(21, Row).Value), v, UUID)
                    Else
                        Add_Remove_Gather(Index, p, 8, Row, True)
                        Read_From_Stock_A(p, CodeInv, Row, StockDS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(p.Item(21, Row).Value), v, UUID)
                    End If
                    Sum_Qty(Index, p.CurrentCell.ColumnIndex, Row)
                    ' A row is inserted only between items, so three marked rows fill the current
                    ' row plus two new ones, with no blank row left after the last.
                    If v < StockDS.Tables("StockAB").Rows.Count - 1 Then Row += 1 : p.Rows.Insert(Row) : p.CurrentCell = p.Rows(Row).Cells(p.CurrentCell.ColumnIndex)
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = vbOK Then
                ' i is reused here as a count of processed selections; with two selections a row
                ' is inserted after the first (1 < 2) but not after the second.
                i = 0
                Row = p.CurrentRow.Index
                For Each J As DataGridViewRow In FrmBLE1.DG.SelectedRows
                    ' Single quotes in the UUID are doubled so it can sit inside the SQL string
                    ' literal.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(FrmBLE1.DG.Item(0, J.Index).Value & "", "'", "''") & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        If Index = 2 Then
                            Read_From_Stock_A(p, CodeInv, Row, DS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(p.Item(21, Row).Value), 0, UUID)
                        Else
                            Add_Remove_Gather(Index, p, 8, Row, True)
                            Read_From_Stock_A(p, CodeInv, Row, DS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(p.Item(21, Row).Value), 0, UUID)
                        End If
                        Sum_Qty(Index, p.CurrentCell.ColumnIndex, Row)
                        If i < FrmBLE1.DG.SelectedRows.Count Then Row += 1 : p.Rows.Insert(Row) : p.CurrentCell = p.Rows(Row).Cells(p.CurrentCell.ColumnIndex)
                        Application.DoEvents()
                    End If
                    ' Clearing DS each pass makes the next Rows.Count check reflect only that
                    ' UUID's lookup.
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            FrmBLE1.Dispose()
        End If
    End Sub

End Class
