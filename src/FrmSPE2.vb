' Declares the controls, data adapters and form-level state for a Windows Forms window, and
' releases its components when it is disposed. The controls include text boxes, labels, combo
' boxes, date pickers, buttons, a context menu and a data grid with its own columns. The dataset,
' the three provider adapters (SQL Server, OLE DB and MySQL) and the flag and counter fields are
' created with the form. They live as long as the form, so every method of the class shares them.
Imports ACCOUNT.GeneralModule
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Object
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSPE2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form releases its handle even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left alone; components is Nothing if no component was ever added to it.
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
    ''' WithEvents lets methods in the class attach to these controls with Handles clauses, and
    ''' Friend makes them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CPay As System.Windows.Forms.TextBox
    Friend WithEvents SolD As System.Windows.Forms.TextBox
    Friend WithEvents SolNet As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents FPay As System.Windows.Forms.DateTimePicker
    Friend WithEvents Pay As System.Windows.Forms.ComboBox
    Friend WithEvents Check21 As System.Windows.Forms.CheckBox
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Sum1 As System.Windows.Forms.TextBox
    Friend WithEvents Sum2 As System.Windows.Forms.TextBox
    Friend WithEvents Sum3 As System.Windows.Forms.TextBox
    Friend WithEvents CmdPrint As System.Windows.Forms.Button
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Code11 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Payment As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Soler As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Balance As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Total As System.Windows.Forms.Label
    Friend WithEvents Name11 As System.Windows.Forms.Label
    ''' <summary>
    ''' These are columns of the DG grid; each grid row holds one value per column.
    ''' </summary>
    Friend WithEvents DGPayment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSPay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSolPay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' A single DataSet shared by the whole form, so tables filled into it stay available until the
    ''' form is gone.
    ''' </summary>
    Dim DS As New DataSet
    Dim Ok, Inv As Boolean
    Dim SNumInv, NoInv As String
    Dim Adapt As New SqlDataAdapter

    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' Public and starting False, so code that opened the form can read it after the form closes.
    ''' </summary>
    Public IsSave As Boolean = False
    Dim bDoNotEdit As Boolean = False

    Dim AAdapt As New OleDbDataAdapter
    Dim MAdapt As New MySqlDataAdapter
    ''' <summary>
    ''' Integer fields start at zero and keep their values between calls, since they belong to the
    ''' form instance.
    ''' </summary>
    Dim i, j, NumCode11 As Integer
    Dim NumRec, NumQ As Integer

    ''' <summary>
    ''' Field initializers such as the New DataSet and adapters run before InitializeComponent, so
    ''' they already exist when the controls are set up.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
