' Passes a grid row's values to Add_Remove_Gather_Items for DG2, then re-sums, only when Index is
' 1, column 20 holds "X" and Coll_Rec.Check(5) is set.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub Add_Remove_Gather(Index As Integer, oObj As Object, Col As Integer, Row As Integer, RemoveLine As Boolean)
        ' VB's And evaluates every test, so column 20 of Row is read even when Index is not 1.
        If oObj.Item(20, Row).Value = "X" And Coll_Rec.Check(5) And Index = 1 Then
            Add_Remove_Gather_Items(DG2, oObj.Item(2, Row).Value, Val(oObj.Item(8, Row).Value), oObj.Item(9, Row).Value, Coll_Rec.Stock1, Val(SolM.Text), SMoney.Text, CInt(Val(oObj.Item(21, Row).Value)), RemoveLine, Col, UUID)
            SumNumbers(2)
            SumNumbers(0)
        End If
    End Sub

End Class
