' Declares the designer half of a Windows Forms form: its text boxes, labels, combo box, buttons,
' menu items and grid columns, plus private working state for the rest of the class. The
' constructor runs InitializeComponent, and until it returns every control field is Nothing, so no
' code may touch them earlier. Dispose frees the components container only on an explicit dispose
' and always hands off to the base form. The state fields include a SQL Server adapter, an OLE DB
' adapter, a DataSet and several ListBox objects, all created when the form object is constructed.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose itself even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, and managed objects such
            ' as the container must not be touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to these controls, and assigning a new
    ''' object to one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents Discount As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents SolH As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SalesMan As System.Windows.Forms.ComboBox
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolNet As System.Windows.Forms.Label
    ''' <summary>
    ''' The grid columns are kept as fields so the rest of the class can refer to a column object
    ''' directly instead of looking it up by index or name.
    ''' </summary>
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
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BBarCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BSerial As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BQty As System.Windows.Forms.Label
    Friend WithEvents BStock As System.Windows.Forms.Label
    Friend WithEvents BTotal As System.Windows.Forms.Label
    Friend WithEvents BUPrice As System.Windows.Forms.Label
    Friend WithEvents BName As System.Windows.Forms.Label
    Friend WithEvents BGroup As System.Windows.Forms.Label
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
    Friend WithEvents DGDiscount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' None of these fields is given a value here, so numbers start at 0, Booleans at False and the
    ''' String at Nothing until other code sets them.
    ''' </summary>
    Private MVAT As Double
    Private SFind As String
    Private DS As New DataSet
    ''' <summary>
    ''' Ok, Send and dano share one declaration, so all three are Boolean.
    ''' </summary>
    Private Ok, Send, dano As Boolean
    ''' <summary>
    ''' These ListBox objects are created with the form itself, before InitializeComponent runs, so
    ''' they are never Nothing.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Both adapters are created with no commands or connection, so they must be configured before
    ''' any Fill or Update call.
    ''' </summary>
    Private Adapt As New SqlClient.SqlDataAdapter
    Private AAdapt As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' The explicit False matches the default, so the flag begins cleared.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    Private LRMoney As New ListBox ' List of the 'RMoney' cells
    Private LSolM As New ListBox  ' ListBox SolM Cell
    Private Maden As Double
    Private Daen As Double
    Private Betwen As Double
    ''' <summary>
    ''' All four names share a single Integer declaration and start at 0.
    ''' </summary>
    Private NumRec, NumQ, NumCode, NCustomer As Integer
    Private LastCol, LastRow As Integer
    Private i, j, NumB As Integer
    Private ACC_D_NumB As Integer

    ''' <summary>
    ''' InitializeComponent must stay first in the constructor, because any code placed before it
    ''' would find every control field still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
