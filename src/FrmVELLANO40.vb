' Declares the designer-side half of a Windows Forms form: its controls, its data grid column
' objects and the private fields that hold its working state. The constructor runs
' InitializeComponent before anything else, so the WithEvents controls are set up before other
' code touches them. Dispose releases the designer's component container and then always passes
' control to the base form's Dispose. All state fields are instance fields, so each open copy of
' the form keeps its own values, shared by that instance's methods.
Imports System.Drawing.Printing
Imports SDKNETFrameWorkLib
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO.Compression

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO40
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Form cleanup still runs even if releasing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose (disposing is True), not
            ' during finalization, and only if it was actually created.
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
    ''' WithEvents lets event handlers attach to these controls through Handles clauses, and Friend
    ''' makes them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Note As System.Windows.Forms.TextBox
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdPrint As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents Customer As System.Windows.Forms.ComboBox
    Friend WithEvents Stock As System.Windows.Forms.ComboBox
    Friend WithEvents SName As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DGStock As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGGroup As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGBarCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMensure As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSerial As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdMfact As System.Windows.Forms.Button
    Friend WithEvents NumOrder As System.Windows.Forms.Label

    Private SExit As Boolean

    ''' <summary>
    ''' Created together with the form, so the DataSet already exists the first time any method uses
    ''' it.
    ''' </summary>
    Private DS As New DataSet
    Private NewEdit As Boolean
    Private UUID As String = ""
    ''' <summary>
    ''' Starts at 1 rather than the default 0, so it holds a non-zero value before anything assigns
    ''' it.
    ''' </summary>
    Private MSolM As Double = 1

    Private Ok As Boolean
    Private dano As Boolean
    ''' <summary>
    ''' These ListBox objects are created for each form instance, but declaring them here does not
    ''' add them to the form's visible controls.
    ''' </summary>
    Private LSolM As New ListBox
    Private Id_Number As New ListBox

    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    Private IsChanged As Boolean = False
    Private bDoNotEdit As Boolean = False
    Private Transfer_Rec As Transfer_Recs

    Private NoInv As String
    Private LNumInv As String
    Private SFind As String
    Private NumRec As Integer
    Private CodeInv As Integer

    ''' <summary>
    ''' Because these counters are form-level, they keep their values between method calls on the
    ''' same instance, so any method that needs a fresh value must set it first.
    ''' </summary>
    Private i, j, LastCol, LastRow, NumB As Integer

    ''' <summary>
    ''' Both strings start empty rather than Nothing, so calling string members on them does not
    ''' throw before they are assigned.
    ''' </summary>
    Private Trf_UUID As String = ""
    Private TSaleE As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
