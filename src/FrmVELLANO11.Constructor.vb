' Holds one form instance's working state, which is a dataset, flags, counters and helper list and
' combo controls created with the form, and sets up and tears down the designer's components.
Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private DS As New DataSet
    Private UUID As String = ""
    Private MSolM As Double = 1
    Private LSolM As New ListBox
    Private MenuType As Byte = 0
    Private Id_Number As New ListBox
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    Private IsChanged As Boolean = False
    Private bDoNotEdit As Boolean = False
    Private CodeInvContract As New ComboBox
    Private ArNoInvContract As New ComboBox

    ''' <summary>
    ''' InitializeComponent must run first so the designer-built controls exist before anything uses
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, and only if a container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form still releases its resources even if disposing
            ' the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
