Partial Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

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
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim DS As New DataSet
    Dim UUID As String = ""
    Private MSolM As Double = 1
    Dim LSolM As New ListBox
    Private MenuType As Byte = 0
    Dim Id_Number As New ListBox
    Dim Width_List, Serial_List, Caption_List As New ListBox
    Private IsChanged As Boolean = False
    Private bDoNotEdit As Boolean = False
    Dim CodeInvContract As New ComboBox
    Dim ArNoInvContract As New ComboBox
End Class
