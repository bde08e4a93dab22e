' Lets the user pick an Excel or CSV file, lists its worksheet names through Excel automation,
' loads the chosen sheet into the grid DG, and returns Yes or No as the dialog result. The buttons
' unlock in order: CmdEdit fills the sheet list, a non-empty file and sheet enable CmdOk, and a
' load that gives rows enables CmdSave. The Excel fields are shared by CmdEdit_Click and CleanUP,
' which closes and releases them after each listing.
Imports Microsoft.Office.Interop

Public Class FrmExcelE
    Dim xlWorkBook As Excel.Workbook
    Dim xlWorkSheet As Excel.Worksheet
    Dim xlApp As Excel.Application
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TAdditional08(0)
        Label5.Text = TAdditional08(1) & " : "
        Label13.Text = TAdditional08(2) & " : "
        SName.Text = TAdditional08(3)
        CmdEdit.Text = LCommand(50)
        CmdOk.Text = LCommand(51)

        CmdSave.Text = LCommand(52)
        CmdExit.Text = LCommand(9)
    End Sub

    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        FrmMain.OpenFileDialog1.Filter = "Excel Files(*.xlsx)|*.xlsx;*.xls;*.csv|All Files (*.*)|*.*"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.FilterIndex = 1
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        ' SafeFileName is empty when the dialog is cancelled, so the earlier file and sheet list
        ' are left unchanged.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            SName.Items.Clear()
            SFile.Text = FrmMain.OpenFileDialog1.FileName

            Try
                xlApp = New Excel.Application
                'Open selected file to list its sheet names
                xlWorkBook = xlApp.Workbooks.Open(SFile.Text)

                For Each xlWorkSheet In xlWorkBook.Worksheets
                    SName.Items.Add(xlWorkSheet.Name)
                Next
                ' Preselects the first sheet, which raises SName.TextChanged when the text changes
                ' and so rechecks CmdOk.
                SName.Text = SName.Items(0)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
            Finally
                ' Runs whether or not opening failed, so the Excel instance is shut down after
                ' every attempt.
                CleanUP()
            End Try
        End If
    End Sub
    Private Sub SFile_TextChanged(sender As Object, e As EventArgs) Handles SFile.TextChanged,
    SName.TextChanged
        ' A file path and a sheet name are both needed before the sheet can be read.
        If SFile.Text = "" Or SName.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Reading_Excel_File(SFile.Text, SName.Text, DG)
        ' Saving is offered only when the chosen sheet gave at least one grid row.
        If DG.RowCount > 0 Then
            CmdSave.Enabled = True
        Else
            CmdSave.Enabled = False
        End If
    End Sub
    '1-Close
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Normal rows get cyan and alternating rows white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '1-Confirm the import
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        ' Yes closes with DialogResult.Yes, No closes with DialogResult.No, and Cancel leaves the
        ' dialog open.
        T_NumRec = MsgBox(LMessage(16), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
        If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
        If T_NumRec = MsgBoxResult.Yes Then
            Me.DialogResult = DialogResult.Yes
            Me.Close()
        Else
            Me.DialogResult = DialogResult.No
            Me.Close()
        End If
    End Sub
    '1-When the Form is loading set any data or default variable
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Called before C_Labels, which takes its captions from TAdditional08 and LCommand.
        Read_TAdditional(8)
        C_Labels()
    End Sub
    Private Sub CleanUP()

        ' Each later step still runs if an object is Nothing or already closed, for example when
        ' Excel failed to start.
        On Error Resume Next
        xlWorkBook.Close()
        xlApp.Quit()
        releaseObject(xlWorkSheet)
        releaseObject(xlWorkBook)
        releaseObject(xlApp)
    End Sub
End Class
