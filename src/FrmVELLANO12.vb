' Declares one part of a Windows Forms form class: its designer-managed controls, a set of grid
' column objects and the form-level state fields. All controls are declared WithEvents, so event
' handlers in other parts of the class can attach to them with Handles clauses. All fields are
' class-level, so their values last as long as the form instance does.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO.Path


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO12
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents CmdExp1 As Button
    Friend WithEvents ContType As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ContractNo As TextBox
    Friend WithEvents Label16 As Label
    ''' <summary>
    ''' Each of these is a column object, so it defines one column of a DataGridView and does not
    ''' hold the cell values itself.
    ''' </summary>
    Friend WithEvents DGStock As DataGridViewTextBoxColumn
    Friend WithEvents DGGroup As DataGridViewTextBoxColumn
    Friend WithEvents DGCode As DataGridViewTextBoxColumn
    Friend WithEvents DGName As DataGridViewTextBoxColumn
    Friend WithEvents DGBarCode As DataGridViewTextBoxColumn
    Friend WithEvents DGMensure As DataGridViewTextBoxColumn
    Friend WithEvents DGColor As DataGridViewTextBoxColumn
    Friend WithEvents DGSerial As DataGridViewTextBoxColumn
    Friend WithEvents DGQty As DataGridViewTextBoxColumn
    Friend WithEvents DGType As DataGridViewTextBoxColumn
    Friend WithEvents DGDiscount As DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As DataGridViewTextBoxColumn
    Friend WithEvents DGVAT As DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As DataGridViewTextBoxColumn
    Friend WithEvents DGNote As DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents DGMaden As DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As DataGridViewTextBoxColumn
    Friend WithEvents DGCode1 As DataGridViewTextBoxColumn
    Friend WithEvents DGName1 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents DGNote1 As DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Each CheckBox exposes its own Checked state, so the two are read independently.
    ''' </summary>
    Friend WithEvents TSaleE2 As CheckBox
    Friend WithEvents TSaleE1 As CheckBox

    ''' <summary>
    ''' CoUUID is the only Public field in this declaration list, so it is the one that code outside
    ''' the assembly can set or read on the form.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' A Dim field in a class is private by default, so these fields are as hidden as the ones
    ''' marked Private.
    ''' </summary>
    Dim SExit As Boolean
    Private NewEdit As Boolean
    Private Ok As Boolean
    Private dano As Boolean
    Private Inv_Rec As Inv_Recs
    Private NoInv As String
    Private LNumInv As String
    Dim SFind As String
    Dim PayE As String
    Dim CodeD As String
    Dim NameD As String
    Dim NumCode As String
    Dim NCustomer As String
    Dim CoD As String
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Class-level Integer fields start at 0, just as String fields start as Nothing and Boolean
    ''' fields start as False.
    ''' </summary>
    Dim i As Integer, j As Integer, NumB As Integer, ACC_D_NumB As Integer, NumRec As Integer, NumQ As Integer, CodeInv As Integer, CoN As Integer
End Class
