' Holds the form's working state in private fields created with each instance, a constructor that
' builds the designer layout, and a Dispose override that releases designer components before the
' base form cleans up.
Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet
    Private UUID As String = ""
    Private MSolM As Double = 1.0
    Dim LSolM As New ListBox
    Private MenuType As Byte = 0
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Private IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Private CodeInvContract As New ComboBox
    Private ArNoInvContract As New ComboBox

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
