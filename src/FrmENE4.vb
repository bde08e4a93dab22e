' Declares a Windows Forms form with a Dispose override, five DataGridView text-box column fields
' and a set of form-level state fields. Its constructor builds the form's controls through
' InitializeComponent.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.ComTypes
Imports System.Windows.Forms.VisualStyles
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Security.Policy

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmENE4
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose (disposing True) and only if
            ' it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base form is disposed even if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to these columns' events.
    ''' </summary>
    Friend WithEvents DGMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As DataGridViewTextBoxColumn
    Friend WithEvents DGCcode As DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn

    Dim SExit As Boolean
    ''' <summary>
    ''' Each form instance gets its own DataSet and four ListBox objects, created as the form is
    ''' constructed.
    ''' </summary>
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' SolM starts at 1, while the other numeric fields start at 0.
    ''' </summary>
    Dim SolM As Double = 1
    Dim UUID As String = ""
    Dim Ok As Boolean = False
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Dim NumCode1 As String
    Dim SFind As String
    Dim SMos As String
    Dim ACC_D_NumRec As String
    Dim NumCode2 As String
    Dim ACC_D_NoInv As String
    Dim ACC_D_NoInvE As String
    Dim NumRec As Integer
    Dim SMonth, SWeek, SDay As Integer
    Dim TableType As Integer
    Dim j, i As Integer
    Dim ACC_D_NumCodeD As Integer
    Dim ACC_D_NumB As Integer
    Dim NumQ As Integer

    ''' <summary>
    ''' InitializeComponent must run first so the designer-created controls exist before anything
    ''' uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
