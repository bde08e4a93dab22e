' Holds the form's per-instance fields, its constructor and its disposal, which frees
' designer-created components before base cleanup.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing

Partial Public Class FrmSNA70
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim MSolM As Double = 1
    Dim LSolM As New ListBox
    Dim MenuType As Byte = 0
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim CodeInvContract As New ComboBox
    Dim EnNoInvContract As New ComboBox

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on explicit disposal and only when the designer
            ' created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
