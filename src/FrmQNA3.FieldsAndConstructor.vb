Partial Public Class FrmQNA3
    Inherits System.Windows.Forms.Form

    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim LSolM As New ListBox
    Dim MenuType As Byte = 0
    ''' <summary>
    ''' ArNoInv and LCodeInv each get their own new ComboBox.
    ''' </summary>
    Dim ArNoInv, LCodeInv As New ComboBox, Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on explicit disposal, not finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form still disposes if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
