''' <summary>
''' Dialog listing every image in the main form's image list as a large icon; double-clicking one
''' stores its index in Sel and closes with Yes.
''' </summary>
Public Class FrmFixed0

    ''' <summary>
    ''' Stays 0 if the dialog closes without a double-click.
    ''' </summary>
    Public Sel As Integer = 0
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ListView1.LargeImageList = FrmMain.ImageList1
        Me.Text = TAdditional06(12)
        Me.ListView1.Items.Clear()
        For I = 0 To FrmMain.ImageList1.Images.Count - 1
            ListView1.Items.Add("", I)
        Next
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Yes separates a real pick from a plain close.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Sel = Me.ListView1.FocusedItem.Index
        Me.Close()
    End Sub
End Class
