Imports System.Data.SqlClient
Imports System.Math
Imports System.Net.Mail
Imports System.Reflection.Emit
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.SqlServer

Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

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
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Private CodeInvContract As New ComboBox
    Private EnNoInvContract As New ComboBox

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the components throws, so the
        ' form's own resources are still released.
        Try
            ' Skipped on finalizer calls, where disposing is False, and when no component
            ' container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
End Class
