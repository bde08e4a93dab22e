' Declares the form's controls, grid columns and form-wide state as fields, and sets up and tears
' down the form. The constructor builds the control tree through InitializeComponent, and Dispose
' releases the designer's component container before the base Form releases its own resources. The
' remaining fields hold data-access adapters, a DataSet and working values that persist for the
' life of each form instance.
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSN6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before InitializeComponent, so MSolM and the New objects below
    ''' already exist when the controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even if disposing the container throws, so the form's
        ' window handle is still released.
        Try
            ' components is Nothing when the designer never created a container, and disposing is
            ' False on the finalizer path, where managed objects must not be touched.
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
    ''' WithEvents lets Handles clauses bind event procedures to these controls, and reassigning a
    ''' field moves the handlers to the new control.
    ''' </summary>
    Friend WithEvents CmdXls As System.Windows.Forms.Button
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents CmdFields As System.Windows.Forms.Button
    Friend WithEvents NoInv As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CCode As System.Windows.Forms.TextBox
    Friend WithEvents Customer As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Discount As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents SolH As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SolD As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents SalesMan As System.Windows.Forms.ComboBox
    Friend WithEvents CmdCDiscount As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents EditCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveCustomer As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each column is a field so that code can find a grid column through its field rather than by
    ''' index or name string.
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
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' In the type characters, $ declares a String and # declares a Double.
    ''' </summary>
    Dim SFind$
    Dim SolNet#
    Dim DS As New DataSet
    Dim Ok As Boolean
    Dim Send As Boolean
    Dim dano As Boolean
    ''' <summary>
    ''' These ListBox objects are created with the form instance, and each one's Items collection
    ''' can keep an ordered list of values.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim Adapt As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Users_SolM is copied once per form instance, so later changes to it do not reach MSolM.
    ''' </summary>
    Dim MSolM# = MdlConnection.Users_SolM
    Dim AAdapt As New OleDb.OleDbDataAdapter
    Dim bDoNotEdit As Boolean = False
    Dim LRMoney As New ListBox, LSolM As New ListBox
    ''' <summary>
    ''' % declares Integer, and these fields start at 0 until code assigns them.
    ''' </summary>
    Dim NumRec%, NumQ%, NumCode%, NCustomer%
    Dim LastCol%, LastRow%, i%, j%, NumB%, ACC_D_NumB%
End Class
