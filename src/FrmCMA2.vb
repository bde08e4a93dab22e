''' <summary>
''' Opened from the general constants (FrmCNA1, Label45 "stage status" beside the e-invoice stage
''' options) only in the ELVIZA22 edition, which this build is not (ELVIZA22 is a fixed False),
''' so no run reaches it. Kept as the plain window the caller needs; it shows the two e-invoice
''' stages and marks the one the constants hold (Constants.Check22).
''' </summary>
Public Class FrmCMA2

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TConstants(1)
        DG.Columns.Clear()
        DG.Columns.Add("Stage", "المرحلة")
        DG.Columns.Add("State", "الحالة")
        ' Constants.Check22 holds the stage the general constants chose (Option221 when True).
        Dim DS As New DataSet
        Dim First As Boolean = True
        Read_To_DataSet("SELECT [Check22] FROM [Constants]", "Constants", DS)
        If DS.Tables("Constants").Rows.Count > 0 Then First = CBool(If(IsDBNull(DS.Tables("Constants").Rows(0)("Check22")), False, DS.Tables("Constants").Rows(0)("Check22")))
        DS.Clear()
        DG.Rows.Add(TConstants01(132), If(First, "✓", ""))
        DG.Rows.Add(TConstants01(133), If(First, "", "✓"))
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Close()
    End Sub
End Class
