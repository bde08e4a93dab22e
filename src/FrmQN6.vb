' The designer-generated half of the FrmQN6 Windows Forms form. It declares the form's text boxes,
' group box, label, button and data-grid columns, along with private fields for data sets, data
' adapters, flags and counters. Its constructor builds the controls, and its Dispose override
' releases the component container before the base form cleans up. It imports SQL Server, OLE DB
' and Excel interop namespaces.
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQN6
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles on these controls bind automatically once
    ''' InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents Code2 As System.Windows.Forms.TextBox
    Friend WithEvents Name2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    ''' <summary>
    ''' Columns are declared as individual fields, so code can address each one directly rather than
    ''' by index or name.
    ''' </summary>
    Friend WithEvents DGStock As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGGroup As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGBarCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSerial As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMensure As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMaden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn

    Private SFind As String
    ''' <summary>
    ''' As a Byte, CodeInv can only hold 0 through 255, and assigning anything outside that range
    ''' raises an overflow exception.
    ''' </summary>
    Private CodeInv As Byte
    Private DS As New DataSet
    Private Ok As Boolean
    Private Send As Boolean
    Private dano As Boolean
    ''' <summary>
    ''' These list boxes are created with the form but are not assigned to a parent here, so they
    ''' act as in-memory item lists.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    Private Adapt As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' The initializer runs once, before the constructor body, so MSolM keeps the Users_SolM value
    ''' from creation time.
    ''' </summary>
    Private MSolM As Double = MdlConnection.Users_SolM
    Dim AAdapt As New OleDbDataAdapter
    Dim bDoNotEdit As Boolean = False
    Dim LRMoney As New ListBox, LSolM As New ListBox
    ''' <summary>
    ''' Class-level Integers start at zero and keep their values between calls.
    ''' </summary>
    Dim NumRec, NumQ, NumCode1, NumCode2 As Integer
    Dim LastCol, LastRow As Integer
    Dim i, j As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because it creates the
    ''' controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from finalization, so the managed components
            ' are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
