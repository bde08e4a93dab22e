' Designer half of a Windows form: the constructor builds the controls, and Dispose frees the
' component container before the base form. It holds shared state for a dataset, a record count,
' SQL Server and OLE DB adapters, and a list box.
Imports acc
Imports Analog.Properties
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCN1
    Inherits System.Windows.Forms.Form

    Dim tDS As New DataSet
    Dim NumRec As Long = 0
    ''' <summary>
    ''' The bound 14 gives fifteen elements, indexed 0 through 14.
    ''' </summary>
    Dim ListNum(14) As Long
    Dim List_Id As New ListBox
    Dim tAdapt As New SqlDataAdapter
    Dim tAAdapt As New OleDbDataAdapter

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
            ' Being in Finally, base disposal still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
