''' <summary>
''' Two identical send dialogs: the user types comma-separated numbers, an optional body and an
''' optional file, and OK sends them through the shared WhatsApp_* routines. The numbers go into the
''' shared NumbersTo array, which OK and Cancel reset afterwards. ExportType is set only when a file
''' is picked through CmdEdit, so a typed path keeps the previous value, which starts at 1 and is
''' treated as a document. If a file is given, it is sent first and the body follows only if that
''' send succeeded.
''' </summary>
Public Class WhatsAppE

    Dim Ok As Boolean = False
    ''' <summary>
    ''' Holds the picker's 1-based FilterIndex: 1 for PDF, 2 for Office documents, 3 for images.
    ''' </summary>
    Public ExportType As Integer = 1

    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        ' There is no trimming, so "123, 456" gives {"123", " 456"}.
        NumbersTo = Numbers.Text.Split(","c)
        If FileName.Text = "" Then
            Ok = WhatsApp_Message(NumbersTo, Body.Text)
        Else
            ' Filters 1 and 2 both take the document path, so Office files go through the PDF
            ' routine too.
            If ExportType < 3 Then
                Ok = WhatsApp_Pdf_Document_Base64(NumbersTo, FileName.Text)
            Else
                Ok = WhatsApp_Image_Base64(NumbersTo, FileName.Text)
            End If
            ' Uses And, which is not short-circuit. The body is sent only after a successful file
            ' send, and is skipped when it is empty.
            If Ok And Body.Text <> "" Then
                Ok = WhatsApp_Message(NumbersTo, Body.Text)
            End If
        End If
        ' Resets the shared recipient array so the numbers are not left in it after this send.
        NumbersTo = {""}
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        NumbersTo = {""}
        Close()
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CmdOk.Text = LCommand(119)
        CmdCancel.Text = LCommand(5)
    End Sub

    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        Try
            FrmMain.OpenFileDialog1.Filter = "Adobe PDF Files|*.PDF|Office Documents|*.doc;*.docx;*.xls;*.xlsx|Image Files|*.jpg;*.bmp;*.PNG"
            ' Clearing the name first means a cancelled dialog leaves it empty, so the check below
            ' skips the assignment.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.FilterIndex = 1
            FrmMain.OpenFileDialog1.DefaultExt = "PDF"
            FrmMain.OpenFileDialog1.Title = "Add a Document from file ..."
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            If FrmMain.OpenFileDialog1.FileName <> "" Then
                FileName.Text = FrmMain.OpenFileDialog1.FileName
                ' Records which filter was active when the file was chosen. This drives the
                ' document or image branch in CmdOk_Click.
                ExportType = FrmMain.OpenFileDialog1.FilterIndex
            End If
        Catch ex As Exception
            MessageBox.Show("Exception Message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Numbers_TextChanged(sender As Object, e As EventArgs) Handles Numbers.TextChanged
        ' OK is enabled only while the number box holds something other than whitespace.
        If Numbers.Text.Trim = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub
End Class


''' <summary>
''' Same behaviour as WhatsAppE, with its own Ok and ExportType fields. It shares NumbersTo and
''' FrmMain's file dialog with WhatsAppE.
''' </summary>
Public Class WhatsAppA

    Dim Ok As Boolean = False
    Public ExportType As Integer = 1

    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        NumbersTo = Numbers.Text.Split(","c)
        If FileName.Text = "" Then
            Ok = WhatsApp_Message(NumbersTo, Body.Text)
        Else
            ' Values 1 and 2 use the document routine, and 3 uses the image routine.
            If ExportType < 3 Then
                Ok = WhatsApp_Pdf_Document_Base64(NumbersTo, FileName.Text)
            Else
                Ok = WhatsApp_Image_Base64(NumbersTo, FileName.Text)
            End If
            ' The body follows the attachment only if the attachment send returned True.
            If Ok And Body.Text <> "" Then
                Ok = WhatsApp_Message(NumbersTo, Body.Text)
            End If
        End If
        NumbersTo = {""}
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        NumbersTo = {""}
        Close()
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CmdOk.Text = LCommand(119)
        CmdCancel.Text = LCommand(5)
    End Sub

    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        Try
            FrmMain.OpenFileDialog1.Filter = "Adobe PDF Files|*.PDF|Office Documents|*.doc;*.docx;*.xls;*.xlsx|Image Files|*.jpg;*.bmp;*.PNG"
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.FilterIndex = 1
            FrmMain.OpenFileDialog1.DefaultExt = "PDF"
            FrmMain.OpenFileDialog1.Title = "Add a Document from file ..."
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            If FrmMain.OpenFileDialog1.FileName <> "" Then
                FileName.Text = FrmMain.OpenFileDialog1.FileName
                ' FilterIndex is 1-based, matching the three groups in the filter string above.
                ExportType = FrmMain.OpenFileDialog1.FilterIndex
            End If
        Catch ex As Exception
            MessageBox.Show("Exception Message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Numbers_TextChanged(sender As Object, e As EventArgs) Handles Numbers.TextChanged
        If Numbers.Text.Trim = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub
End Class
