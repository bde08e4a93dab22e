' Builds the form's designer controls on construction, releases its component container on
' disposal, and declares private fields that the form's other partial files share.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Management
Imports System.Drawing.Text
Imports System.Data.SQLite
Imports Newtonsoft.Json.Linq
Imports UblLarsen.Ubl2
Imports UblLarsen.Ubl2.PeppolMessage
Imports System.Text.Json
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK.Contracts.Models
Imports Zatca.EInvoice.SDK.Contracts.Interfaces
Imports Zatca.EInvoice.SDK.Contracts.Outputs
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Net.Http
Imports System.Net.Http.Headers
Partial Public Class FrmENE1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Mos As Byte = 3
    ''' <summary>
    ''' One DataSet is created with the form and kept for its whole lifetime.
    ''' </summary>
    Private DS As New DataSet
    Private UUID As String = ""
    Private Id_Number As New ListBox
    Private LSalesman As Boolean = False
    Private IsChanged As Boolean = False

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before anything touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The disposing flag is False on the finalizer path, where managed objects like
            ' components must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
