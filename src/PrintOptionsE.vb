''' <summary>
''' A dialog for choosing print options: the fields to print, a multi-line title, all or selected
''' rows, landscape and page numbers. The constructor fills the checklist. Load runs
''' Read_TAdditional(3) before C_Labels sets the captions, then applies the defaults. After OK or
''' Cancel sets DialogResult and closes the form, the caller reads the choices through
''' GetSelectedColumns and the read-only properties.
''' </summary>
Public Class PrintOptionsE
    Private Sub C_Labels()
        Me.Text = TAdditional03(0)
        Me.lblColumnsToPrint.Text = TAdditional03(1)
        Me.lblTitle.Text = TAdditional03(2)
        Me.gboxRowsToPrint.Text = " " + TAdditional03(3) + " "
        Me.RdoSelectedRows.Text = TAdditional03(4)
        Me.RdoAllRows.Text = TAdditional03(5)
        Me.Landscape.Text = TAdditional03(6)
        Me.PageNumber.Text = TAdditional03(7)
        Me.BtnOK.Text = LCommand(16)
        Me.BtnCancel.Text = LCommand(9)
    End Sub

    Public Sub New(availableFields As List(Of String))
        MyBase.New()
        InitializeComponent()
        ' Populate checklist with fields
        For Each field In availableFields
            ' Every field starts checked, so the dialog prints every column unless the user
            ' unchecks some.
            Me.Chklst.Items.Add(field, True)
        Next
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load Titles
        Read_TAdditional(3)
        C_Labels()
        ' The three title parts are joined with line breaks, so empty parts still leave blank
        ' lines in the title.
        TxtTitle.Text = Users_Title1 + Environment.NewLine + Users_Title2 + Environment.NewLine + Users_Title3
        ' These defaults are set on every Load and override the designer values.
        RdoAllRows.Checked = True : PageNumber.Checked = True
        Landscape.Checked = True
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Public Function GetSelectedColumns() As List(Of String)
        Dim selectedFields As New List(Of String)
        ' CheckedItems keeps the checklist order, and the result is empty if nothing is checked.
        For Each item In Chklst.CheckedItems
            selectedFields.Add(item.ToString())
        Next
        Return selectedFields
    End Function

    ' Properties to access user-selected options
    Public ReadOnly Property PrintTitle As String
        Get
            Return TxtTitle.Text
        End Get
    End Property

    Public ReadOnly Property PrintAllRows As Boolean
        Get
            Return RdoAllRows.Checked
        End Get
    End Property

    Public ReadOnly Property ViewPageNumber As Boolean
        Get
            Return PageNumber.Checked
        End Get
    End Property

    Public ReadOnly Property ViewLandscape As Boolean
        Get
            Return Landscape.Checked
        End Get
    End Property


    Private Sub TxtTitle_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtTitle.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True ' to prevent ' from being input in this TextBox.
        End If
    End Sub

End Class
