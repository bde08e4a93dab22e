' Declares a Windows Forms form with a data grid, date pickers, text boxes, check boxes, a context
' menu and a row of command buttons, plus private working state. That state is a DataSet, one
' SqlClient adapter and one OLE DB adapter, four in-memory ListBox objects, and several flags,
' indexes and counters. The constructor only calls InitializeComponent. Dispose releases the
' components container and then the base form.
Imports System.Data.OleDb
Imports System.Data.SqlClient


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSN4
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events with Handles clauses; each field
    ''' stays Nothing until it is assigned.
    ''' </summary>
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents SDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmdPrint As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NumInv As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Note As System.Windows.Forms.TextBox
    Friend WithEvents Edit_E As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Move_E As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdFields As System.Windows.Forms.Button
    Friend WithEvents CmdXls As System.Windows.Forms.Button
    Friend WithEvents CmdXls1 As System.Windows.Forms.Button
    Friend WithEvents CmdQty As System.Windows.Forms.Button
    Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents CmdInsert As System.Windows.Forms.Button
    Friend WithEvents CmdCopy As System.Windows.Forms.Button
    Friend WithEvents CmdCut As System.Windows.Forms.Button
    Friend WithEvents CmdPast As System.Windows.Forms.Button
    Friend WithEvents CmdDel As System.Windows.Forms.Button
    Friend WithEvents CmdFind As System.Windows.Forms.Button
    Friend WithEvents SumNum As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents G_Note As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn

    Private SFind As String
    ''' <summary>
    ''' A new, empty DataSet is created with each form instance, so tables loaded into it live as
    ''' long as the form.
    ''' </summary>
    Dim DS As New DataSet()
    ''' <summary>
    ''' These class-level flags are private to the form and start as False.
    ''' </summary>
    Dim Ok, Send, dano As Boolean


    ''' <summary>
    ''' The four ListBox objects are created with the form instance, so their Items collections can
    ''' be filled and read even if the list boxes are never displayed.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' Both adapters start with no commands. The SqlDataAdapter works with SQL Server through
    ''' SqlClient, and the OleDbDataAdapter works with OLE DB providers.
    ''' </summary>
    Dim Adapt As New SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter

    ''' <summary>
    ''' The explicit False is the same as the Boolean default.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow start at 0, which is also a valid grid index, so 0 cannot mean that
    ''' nothing has been recorded yet.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer

    ''' <summary>
    ''' As fields rather than locals, i and j keep their values between method calls, so any method
    ''' looping on them changes what other methods see.
    ''' </summary>
    Dim i, j As Integer
    Dim NumB As Integer


    Dim NumRec As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block runs MyBase.Dispose even if disposing the components container throws.
        Try
            ' disposing is False on the finalizer path, where managed objects must not be touched.
            ' The Nothing check skips the call when no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
