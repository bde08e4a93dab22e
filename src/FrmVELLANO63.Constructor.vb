' Holds the form's private working state (a dataset, scalar flags, and ListBox and ComboBox
' instances created in code), the constructor that builds the designer controls, and the Dispose
' override that releases them.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Newtonsoft.Json
Imports CrystalDecisions.Shared
Imports UblLarsen.Ubl2
Imports System.Xml.Serialization
Partial Public Class FrmVELLANO63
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
    Private ArNoInvContract As New ComboBox, CodeInvContract As New ComboBox

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit dispose, not from the finalizer,
            ' and only when the designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally, the base form still disposes even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
