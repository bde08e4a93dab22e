' Keeps the form's private working state (a DataSet, several ListBox and ComboBox instances
' created along with the form, flags, and a multiplier that starts at 1), builds the designer
' layout when constructed, and frees designer components on disposal.
Partial Public Class FrmVELLANO12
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

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only when disposing is True, and the Finally block
            ' still runs base disposal if that release throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
