Partial Public Class FrmCNE1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet

    Dim NumRec As Long = 0
    Private Ok As Boolean = False
    Private List_Id As New ListBox
    Dim bDoNotEdit As Boolean = False
    Dim AAdapt As New OleDb.OleDbDataAdapter

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, never from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is still released if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
