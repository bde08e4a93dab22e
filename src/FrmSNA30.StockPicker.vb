' Opens a stock-picking dialog and copies the chosen stock records into one of the form's grids,
' one grid row per record, starting at the grid's current row. The grid is found by the name "DG"
' plus Index. Index 2 reads each record with Stock1; other indexes call Add_Remove_Gather first
' and read with Stock2. A vbYes result loads every StockAB row flagged SSelect = 'X', while vbOK
' loads the StockAB row for each UUID selected in the dialog, and both paths end with
' SomethingChanged.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.SqlServer.Management.Smo

Partial Public Class FrmSNA30
    Inherits Form

    Private Sub Activation_FrmBL1(Index As Integer, ttCode As String, ttName As String, ttGroup As String, Row As Integer, Tag As Integer)
        ' Any failing step is skipped and execution continues with the next statement.
        On Error Resume Next
        If Users_CheckL(11) = True And OpenHistory = False Then
            Dim frm As FrmBLA1 = New FrmBLA1
            Dim DG As Object
            DG = Me.Controls.Find("DG" & Index, True).FirstOrDefault

            ' These are set before ShowDialog so they hold the values while the dialog runs.
            tCode = ttCode
            tName = ttName
            frm.Tag = Tag
            tGroup = ttGroup
            i = frm.ShowDialog(Me)
            If i = vbYes Then
                Row = DG.CurrentRow.Index
                Dim StockDS As New DataSet
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For j As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    If Index = 2 Then
                        Read_From_Stock_A(DG, CodeInv, Row, StockDS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(DG.Item(21, Row).Value), j, UUID)
                    Else
                        Add_Remove_Gather(Index, DG, 8, Row, True)
                        Read_From_Stock_A(DG, CodeInv, Row, StockDS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(DG.Item(21, Row).Value), j, UUID)
                    End If
                    Sum_Qty(Index, DG.CurrentCell.ColumnIndex, Row)
                    ' A row is inserted only between records, so no empty row is left after the
                    ' last one; for 3 records, rows R, R+1 and R+2 are filled.
                    If j < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                    ' Lets the UI repaint between records.
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            Else
                If i = vbOK Then
                    i = 0
                    Row = DG.CurrentRow.Index
                    For Each SelectedRow As DataGridViewRow In frm.DG.SelectedRows()
                        ' Single quotes are doubled so the UUID can sit inside the SQL string
                        ' literal.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(frm.DG.Item(0, SelectedRow.Index).Value & "", "'", "''") & "'", "StockAB", DS)
                        i += 1
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            If Index = 2 Then
                                Read_From_Stock_A(DG, CodeInv, Row, DS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(DG.Item(21, Row).Value), 0, UUID)
                            Else
                                Add_Remove_Gather(Index, DG, 8, Row, True)
                                Read_From_Stock_A(DG, CodeInv, Row, DS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(DG.Item(21, Row).Value), 0, UUID)
                            End If
                            Sum_Qty(Index, DG.CurrentCell.ColumnIndex, Row)
                            ' i also counts selections that found no record, so for 2 selected
                            ' rows only one row is inserted.
                            If i < frm.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                            Application.DoEvents()
                        End If
                        ' DS is cleared each pass so the next lookup's row count covers only that
                        ' UUID.
                        DS.Clear()
                    Next
                    SomethingChanged()
                End If
            End If
            frm.Dispose()
        End If
    End Sub
End Class
