' Declares the designer-managed half of a Windows Forms form: its grid columns, menu items and a
' label, plus the form's working state, such as a DataSet, SQL Server and OLE DB data adapters,
' counters and flags, and several ListBox objects created in code. Dispose releases the designer's
' component container before the base form disposes. The constructor runs InitializeComponent so
' the declared controls exist before any other member uses them.
Imports System.Data.SqlClient
Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' disposing is False when called from the finalizer, where managed objects must not be
            ' touched; components stays Nothing if the form owns no container-tracked components.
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
    ''' WithEvents lets methods with Handles clauses receive these objects' events; assigning a new
    ''' object to one of these fields moves those handlers to it.
    ''' </summary>
    Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDiscount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolNet As System.Windows.Forms.Label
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

    Dim MVAT As Double
    Dim SFind As String
    Dim DS As New DataSet

    ''' <summary>
    ''' Byte fields hold only 0 to 255; a checked assignment of 256 raises OverflowException.
    ''' </summary>
    Dim CodeInv As Byte
    Dim InvCode As Byte

    ''' <summary>
    ''' These ListBoxes are created with each form instance but are not added to its Controls here.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    Dim Adapt As New SqlDataAdapter
    ''' <summary>
    ''' The initializer copies Users_SolM once, when the instance is built and before the
    ''' constructor body runs, so later changes to Users_SolM are not seen.
    ''' </summary>
    Dim MSolM As Double = Users_SolM
    Dim AAdapt As New OleDbDataAdapter
    Dim bDoNotEdit As Boolean = False
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    Dim Ok As Boolean
    Dim Send As Boolean
    Dim dano As Boolean
    Dim Saso As Boolean
    Dim NumRec, NumQ, NumCode As Integer
    Dim NCustomer As Integer
    Dim LastCol, LastRow As Integer
    Dim i, j As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
