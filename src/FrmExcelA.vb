' Lets the user pick an Excel or CSV file, choose one of its worksheets and preview that sheet in
' the grid before the form closes with a result. CmdEdit opens the file through Excel interop only
' to list its sheet names, then CleanUP closes and releases Excel straight away. The three interop
' fields hold those COM objects between these two steps. CmdOk loads the chosen sheet into DG, and
' CmdSave closes the form with DialogResult Yes or No for the caller.
Imports Microsoft.Office.Interop
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Imports MySql.Data.MySqlClient
Public Class FrmExcelA
    ''' <summary>
    ''' Set in CmdEdit_Click and released and set to Nothing in CleanUP, so these are Nothing
    ''' between file picks.
    ''' </summary>
    Private xlWorkBook As Excel.Workbook
    Private xlWorkSheet As Excel.Worksheet
    Private xlApp As Excel.Application

    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Me.Text = TAdditional08(0)
        Me.Label5.Text = TAdditional08(1) & " : "
        Me.Label13.Text = TAdditional08(2) & " : "
        Me.SName.Text = TAdditional08(3)

        Me.CmdEdit.Text = LCommand(50)
        Me.CmdOk.Text = LCommand(51)
        Me.CmdSave.Text = LCommand(52)
        Me.CmdExit.Text = LCommand(9)
    End Sub
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click

        FrmMain.OpenFileDialog1.Filter = "Excel Files(*.xlsx)|*.xlsx;*.xls;*.csv|All Files (*.*)|*.*"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.FilterIndex = 1
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        ' A cancelled dialog leaves SafeFileName empty, so the sheet list and file path stay
        ' unchanged.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then

            Me.SName.Items.Clear()
            SFile.Text = FrmMain.OpenFileDialog1.FileName
            Try
                xlApp = New Excel.Application
                xlWorkBook = xlApp.Workbooks.Open(SFile.Text)
                For Each xlWorkSheet In xlWorkBook.Worksheets
                    Me.SName.Items.Add(xlWorkSheet.Name)
                Next xlWorkSheet
                ' Selects the first sheet. If the workbook has no sheets, the error is caught and
                ' shown.
                SName.Text = SName.Items(0)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
            Finally
                CleanUP()
            End Try
        End If


    End Sub
    ''' <summary>
    ''' Handles both text boxes, so OK is enabled only while both a file and a sheet are set.
    ''' </summary>
    Private Sub SFile_TextChanged(sender As Object, e As EventArgs) Handles SFile.TextChanged, SName.TextChanged
        If SFile.Text = "" Or SName.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Reading_Excel_File(SFile.Text, SName.Text, Me.DG)
        ' Save is enabled only when the read produced at least one row.
        If DG.RowCount > 0 Then
            CmdSave.Enabled = True
        Else
            CmdSave.Enabled = False
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click

        T_NumRec = MsgBox(LMessage(16), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, STitle)
        ' Cancel keeps the form open. Yes closes it with DialogResult Yes, and any other answer
        ' closes it with No.
        If T_NumRec = DialogResult.Cancel Then
            Exit Sub
        ElseIf T_NumRec = DialogResult.Yes Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            Me.Close()
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.No
            Me.Close()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs before C_Labels, which reads TAdditional08 for the captions.
        Call Read_TAdditional(8)
        Call C_Labels()

    End Sub
    Private Sub CleanUP()
        ' Each release step still runs if an earlier one fails, for example when a field is
        ' already Nothing.
        On Error Resume Next
        xlWorkBook.Close()
        xlApp.Quit()
        ' xlWorkSheet still refers to the last sheet from the listing loop. Releasing every
        ' reference lets the Excel process exit.
        Runtime.InteropServices.Marshal.ReleaseComObject(xlWorkSheet)
        xlWorkSheet = Nothing
        Runtime.InteropServices.Marshal.ReleaseComObject(xlWorkBook)
        xlWorkBook = Nothing
        Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
        xlApp = Nothing
        Runtime.InteropServices.Marshal.CleanupUnusedObjectsInCurrentContext()

    End Sub


End Class
