' Holds the form's state fields, builds its designer controls in the constructor, and frees the
' designer component container when disposed.
Imports System.Data.SqlClient
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim Style As String = ""
    Dim LSolM As New ListBox
    Dim Is_SP As Boolean = False
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are freed only on explicit disposal, and skipped when none were created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so base disposal still runs if freeing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
End Class
