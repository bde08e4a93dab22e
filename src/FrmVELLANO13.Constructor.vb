' Declares the form's instance state (a dataset, flags, and several list and combo controls
' created in code) alongside the designer-required constructor and disposal.
Imports System.Data.SqlClient
Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private DS As Data.DataSet = New Data.DataSet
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
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form releases its resources even if disposing the component
        ' container throws.
        Try
            ' Components are released only on explicit disposal, not from a finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
