' Sends the values of a row marked "X" to Add_Remove_Gather_Items for DG2, then reruns SumNumbers
' with 2 and then 0.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub Add_Remove_Gather(Index As Integer, oObj As Object, Col As Integer, Row As Integer, RemoveLine As Boolean)
        If oObj.Item(20, Row).Value = "X" And Coll_Rec.Check(5) And Index = 1 Then
            ' Val turns blank or non-numeric cell text into 0 instead of raising an error.
            Add_Remove_Gather_Items(DG2, oObj.Item(2, Row).Value, Val(oObj.Item(8, Row).Value), oObj.Item(9, Row).Value, Coll_Rec.Stock1, Val(SolM.Text), SMoney.Text, Val(oObj.Item(21, Row).Value), RemoveLine, Col, UUID)
            SumNumbers(2)
            SumNumbers(0)
        End If
    End Sub
End Class
