' Holds the form's private working state (a DataSet, flags and in-code ListBox and ComboBox
' lists), a constructor that builds the designer controls, and disposal that releases the designer
' component container before the base form.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports IWshRuntimeLibrary

Imports DGVPrinterHelper
Imports System.Drawing.Printing

Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

    Dim DS As New DataSet
    Private UUID As String = ""
    Private MSolM As Double = 1 ' ' ElMoser3

    Private LSolM As New ListBox    ' ElSar3 ProName

    Private MenuType As Byte = 0
    Private Id_Number As New ListBox
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    Private IsChanged As Boolean = False
    Private bDoNotEdit As Boolean = False

    Private CodeInvContract As New ComboBox
    Private EnNoInvContract As New ComboBox

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may be Nothing, so the check skips it rather than calling Dispose on
            ' Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally runs base disposal even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
