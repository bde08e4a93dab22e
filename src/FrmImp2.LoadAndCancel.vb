' Sets up and resets the import form: on load and on every radio change, the date pickers and
' Check1 are usable only while RadioButton1 is selected. The progress bar, file name and OK button
' are also cleared, so any earlier choice is discarded.
Imports Microsoft.Office.Interop
Partial Public Class FrmImp2
    Inherits System.Windows.Forms.Form

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    Private Sub FrmImp2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FDate.Value = Now.Date
        TDate.Value = Now.Date

        Bar1.Value = 0
        FileName.Text = ""
        CmdOk.Enabled = False

        If RadioButton1.Checked = True Then
            FDate.Enabled = True
            TDate.Enabled = True
            Check1.Visible = True
        Else
            FDate.Enabled = False
            TDate.Enabled = False
            Check1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so one switch raises it twice; both passes leave the
    ''' same state.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged

        If RadioButton1.Checked = True Then
            FDate.Enabled = True
            TDate.Enabled = True
            Check1.Visible = True
        Else
            FDate.Enabled = False
            TDate.Enabled = False
            Check1.Visible = False
        End If

        Bar1.Value = 0
        FileName.Text = ""
        CmdOk.Enabled = False
    End Sub

End Class
