' Declares a Windows Forms form with its text boxes, labels, combo box and buttons, plus
' form-level state: a DataSet, a SQL Server adapter, an OLE DB adapter, two list boxes, flags and
' integer counters. The constructor builds the controls, and Dispose releases the component
' container before base cleanup.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQN5
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents CCode As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Name3 As System.Windows.Forms.Label
    Friend WithEvents Code3 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SType As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents SolPay As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents SNumInv As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Cmd3 As System.Windows.Forms.Button
    Friend WithEvents Cmd2 As System.Windows.Forms.Button
    Friend WithEvents Cmd5 As System.Windows.Forms.Button
    Friend WithEvents Cmd4 As System.Windows.Forms.Button

    ''' <summary>
    ''' These fields keep their values between event handlers for the whole life of the form.
    ''' </summary>
    Dim SPay As String
    Dim DS As New DataSet
    Dim Ok, Send, Inv As Boolean
    Dim Adapt As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' These list boxes are created with the form, and their events can't be bound by Handles
    ''' because they lack WithEvents.
    ''' </summary>
    Dim LRMoney As New ListBox, LSolM As New ListBox
    Dim AAdapt As New OleDb.OleDbDataAdapter
    Dim NumRec2, NumRec3, NumRec4, NumRec5 As Integer
    Dim NumCode1, NumCode2, NumCode3, NCustomer, NumRec, NumQ, NumInv, i, NumP, ACC_D_NumB As Integer

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before any handler touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure MyBase.Dispose still runs if disposing the components throws.
        Try
            ' The components are released only on an explicit Dispose call, and the Nothing check
            ' covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
