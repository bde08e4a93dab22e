' Declares per-instance form state, with the dataset and helper list and combo boxes created per
' form, and runs designer setup on construction; disposal releases the designer components before
' the base form.
Partial Public Class FrmQNE5
    Inherits System.Windows.Forms.Form

    Private DS As New DataSet
    Private UUID As String = ""
    Private LSolM As New ListBox
    Private MenuType As Byte = 0
    Private ArNoInv As New ComboBox
    Private LCodeInv As New ComboBox
    Private Id_Number As New ListBox
    Private IsChanged As Boolean = False
    Private bDoNotEdit As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Kept in Finally so the base form is still disposed if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
