''' <summary>
''' A dialog that collects print settings for a set of fields. The constructor adds each passed
''' field to the checked list, ticked. On load it sets captions from the TAdditional03 and LCommand
''' arrays and applies the defaults. OK and Cancel set DialogResult and close, after which the
''' caller reads the choices through GetSelectedColumns and the read-only properties.
''' </summary>
Public Class PrintOptionsA

    Private Sub C_Labels()

        Me.Text = TAdditional03(0)
        Me.lblColumnsToPrint.Text = TAdditional03(1)
        Me.lblTitle.Text = TAdditional03(2)
        gboxRowsToPrint.Text = " " & TAdditional03(3) & " "
        RdoSelectedRows.Text = TAdditional03(4)
        RdoAllRows.Text = TAdditional03(5)
        Landscape.Text = TAdditional03(6)
        PageNumber.Text = TAdditional03(7)

        BtnOK.Text = LCommand(16)
        BtnCancel.Text = LCommand(9)

    End Sub

    Public Sub New(ByVal availableFields As List(Of String))
        InitializeComponent()

        For Each potentialField As String In availableFields
            Chklst.Items.Add(potentialField, True)
        Next

    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        Call Read_TAdditional(3)

        Call C_Labels()

        ' The title starts as the three user title values, one per line.
        Me.TxtTitle.Text = Users_Title1 & Environment.NewLine & Users_Title2 & Environment.NewLine & Users_Title3

        ' These defaults are applied on every load: all rows, with page numbers, in landscape.
        RdoAllRows.Checked = True
        PageNumber.Checked = True
        Landscape.Checked = True

    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
    Public Function GetSelectedColumns() As List(Of String)
        Dim Fields As New List(Of String)
        ' Only ticked items are returned, in list order. If nothing is ticked, the list is empty.
        For Each col As Object In Chklst.CheckedItems

            Fields.Add(col.ToString)

        Next
        Return Fields
    End Function
    Public ReadOnly Property PrintTitle() As String
        Get

            Return TxtTitle.Text

        End Get
    End Property
    Public ReadOnly Property PrintAllRows() As Boolean
        Get

            Return RdoAllRows.Checked

        End Get
    End Property
    Public ReadOnly Property ViewPageNumber() As Boolean
        Get

            Return PageNumber.Checked

        End Get
    End Property
    Public ReadOnly Property ViewLandscape() As Boolean
        Get

            Return Landscape.Checked

        End Get
    End Property


    Private Sub TxtTitle_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtTitle.KeyPress

        ' A typed apostrophe is discarded, but pasted text does not pass through this handler.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If

    End Sub
End Class
