' Holds the designer-side part of a Windows form, including its grid columns and the form-level
' state fields. The other partial parts of the class can use these fields. Dispose releases the
' designer's component container before the base form disposes itself. The constructor runs
' InitializeComponent, so the controls exist before any later code touches them.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SQLite

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if disposing the container throws.
        Try
            ' disposing is False on the finalizer path, where managed objects must be left alone,
            ' and components is Nothing if no container was created.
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
    ''' WithEvents lets Handles clauses anywhere in the class attach to these controls' events.
    ''' </summary>
    Friend WithEvents CmdImage As System.Windows.Forms.Button
    Friend WithEvents DGDaen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMaden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCustomer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumInv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Class-level Dim fields are Private, so only this class's partial parts can reach them.
    ''' </summary>
    Dim Ok As Boolean, SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    Dim CodeInv As Integer
    Dim UUID As String = ""
    ''' <summary>
    ''' These lists are created with the form, so they are never Nothing when first read.
    ''' </summary>
    Dim LSolM As New ListBox
    Dim Cash_Rec As Cash_Recs
    Dim SFind As String
    Dim NoInv As String
    Private ArNoInv As New ComboBox
    Private LCodeInv As New ComboBox
    Private Id_Number As New ListBox
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    ''' <summary>
    ''' Both variables are Integer and start at 0.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Dim NumRec As Integer, NumCodeD As Integer
    Dim i, j As Integer

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
