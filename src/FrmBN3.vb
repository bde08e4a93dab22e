' Declares a Windows Forms form's controls and working state: a data grid with its text columns, a
' combo box, three text boxes, five buttons and two check boxes, plus a dataset, SQL and OLE DB
' adapters, helper list boxes and counters held as form-level fields. The constructor runs
' InitializeComponent, and Dispose releases the component container before the base form cleans
' up.
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Management

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers elsewhere in the class bind to these controls with Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents ACombo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Daen As System.Windows.Forms.TextBox
    Friend WithEvents Betwen As System.Windows.Forms.TextBox
    Friend WithEvents Maden As System.Windows.Forms.TextBox
    Friend WithEvents CmdXls1 As System.Windows.Forms.Button
    Friend WithEvents CmdQty As System.Windows.Forms.Button
    Friend WithEvents CmdCMoney As System.Windows.Forms.Button
    Friend WithEvents CmdXls As System.Windows.Forms.Button
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents CmdFields As System.Windows.Forms.Button
    ''' <summary>
    ''' Declaring the grid columns as fields lets code reach each column by name instead of by
    ''' index.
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
    Friend WithEvents DGUPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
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

    Dim SFind As String
    Dim DS As New DataSet
    ''' <summary>
    ''' Both flags start as False.
    ''' </summary>
    Dim Ok, Send As Boolean
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim Adapt As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Field initializers run when the form is constructed, so this copies Users_SolM once at that
    ''' moment; later changes to Users_SolM are not seen here unless the field is reassigned.
    ''' </summary>
    Dim MSolM As Double = Users_SolM
    Dim AAdapt As New OleDb.OleDbDataAdapter
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' As New with two names gives each name its own separate ListBox instance.
    ''' </summary>
    Dim LRMoney, LSolM As New ListBox
    ''' <summary>
    ''' Every one of these integers starts at zero.
    ''' </summary>
    Dim LastCol, LastRow, i, j, NumRec, NumQ, NumCode, NumB As Integer

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before any other code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the components
        ' throws.
        Try
            ' Components are released only on an explicit dispose, not during finalization, and
            ' only when the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
