' Holds the form's per-instance state (a dataset, ListBox objects created with each instance, and
' flags), plus construction and disposal of its designer components.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim MSolM As Double = 1
    Dim LSolM As New ListBox
    Dim MenuType As Byte = 0 'مبيعات/مشتريات/منصرف/وارد
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Public MeTag As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base dispose run even if releasing the components throws.
        Try
            ' The disposing check keeps the component list from being touched when called from a
            ' finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
