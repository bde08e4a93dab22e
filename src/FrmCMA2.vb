''' <summary>
''' Opened from the general constants (FrmCNA1, Label45 "stage status" beside the e-invoice stage
''' options) only in the ELVIZA22 edition, which this build is not (ELVIZA22 is a fixed False),
''' so no run reaches it. Kept as the plain window the caller needs; it shows the two e-invoice
''' stages and which one the constants hold.
''' </summary>
Public Class FrmCMA2

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DG.Columns.Clear()
        DG.Columns.Add("Stage", "المرحلة")
        DG.Columns.Add("State", "الحالة")
        DG.Rows.Add(TConstants01(132), "")
        DG.Rows.Add(TConstants01(133), "")
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Close()
    End Sub
End Class
