''' <summary>
''' The report dialog of ClassReportE.Print_Crystal: the layout of report type SType, the title
''' shown on the report (ViewTitle), and where the report goes: preview in FrmReport, the printer,
''' a PDF file, e-mail (FrmOutlookE) or WhatsApp. The layouts of a type are the files of the
''' program's Report folder named after it ("5.rpt", "5-1.rpt" ... for type 5); when none is there
''' the type's own name stands. Its texts are TAdditional14, which Print_Crystal reads before.
''' </summary>
Public Class FrmRepE

    Public Report_File As String = ""
    Public Report_Name As String = ""
    Public Preview_Header As String = ""
    Public Print_To_Printer As Boolean = False
    Public Save_To_PDF As Boolean = False
    Public Send_Email As Boolean = False
    Public Send_WhatsApp As Boolean = False

    Dim SType As Integer
    ''' <summary>The title of the screen that asked for the report.</summary>
    Dim Caller_Title As String = ""

    Public Sub New(ByVal SType As Integer)
        InitializeComponent()
        Me.SType = SType
        ' The screen in front is the one whose print button was pressed.
        Dim Caller As Form = Form.ActiveForm
        If Caller Is Nothing Then
            ' Without an active window the last screen opened stands, not an earlier report.
            For I As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                If Application.OpenForms(I).Visible AndAlso Not TypeOf Application.OpenForms(I) Is FrmReport Then
                    Caller = Application.OpenForms(I)
                    Exit For
                End If
            Next
        End If
        If Caller IsNot Nothing Then Caller_Title = Caller.Text
    End Sub

    Private Sub C_Labels()
        On Error Resume Next
        If TAdditional14(0) = "" Then Exit Sub
        Me.Text = TAdditional14(0)
        Label1.Text = TAdditional14(1) & " : "
        Label2.Text = TAdditional14(2) & " : "
        GroupBox1.Text = " " & TAdditional14(3) & " "
        Option1.Text = TAdditional14(4)
        Option2.Text = TAdditional14(5)
        Option3.Text = TAdditional14(6)
        Option4.Text = TAdditional14(7)
        Option5.Text = TAdditional14(8)
        OK_Button.Text = LCommand(37)
        Cancel_Button.Text = LCommand(9)
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        C_Labels()
        List1.Items.Clear()
        Dim Folder As String = IO.Path.Combine(Application.StartupPath, "Report")
        If IO.Directory.Exists(Folder) Then
            For Each F As String In IO.Directory.GetFiles(Folder, "*.rpt")
                Dim N As String = IO.Path.GetFileNameWithoutExtension(F)
                If N = CStr(SType) Or N.StartsWith(SType & "-") Then List1.Items.Add(IO.Path.GetFileName(F))
            Next
        End If
        If List1.Items.Count = 0 Then List1.Items.Add(SType & ".rpt")
        List1.SelectedIndex = 0
        Header.Text = Caller_Title
        Option1.Checked = True
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Report_File = List1.Text
        ' The name titles the report window and names the file that e-mail sends, so it keeps
        ' no character a file name can't hold.
        Report_Name = Caller_Title
        For Each C As Char In "\/:*?""<>|"
            Report_Name = Report_Name.Replace(C, " ")
        Next
        Report_Name = Report_Name.Trim().TrimEnd("."c).Trim()
        If Report_Name = "" Then Report_Name = IO.Path.GetFileNameWithoutExtension(Report_File)
        Preview_Header = Header.Text
        Print_To_Printer = Option2.Checked
        Save_To_PDF = Option3.Checked
        Send_Email = Option4.Checked
        Send_WhatsApp = Option5.Checked
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub List1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles List1.MouseDoubleClick
        OK_Click(sender, e)
    End Sub

End Class
