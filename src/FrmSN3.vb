' Declares the designer half of a Windows Forms form: eight grid text columns, six buttons and two
' text boxes as WithEvents fields, plus private state and a SQL Server and an OLE DB data adapter.
' The constructor runs designer setup, and Dispose frees the component container before the base
' form cleans up.
Imports System.Resources
Imports System.String
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets code elsewhere in the class attach handlers to these controls through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn25 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn28 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn29 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As DataGridViewTextBoxColumn
    Friend WithEvents CmdInsert3 As Button
    Friend WithEvents CmdCopy3 As Button
    Friend WithEvents CmdCut3 As Button
    Friend WithEvents CmdPast3 As Button
    Friend WithEvents CmdDel3 As Button
    Friend WithEvents CmdFind3 As Button
    Friend WithEvents Total3 As TextBox
    Friend WithEvents SumNum3 As TextBox

#Region "Declare Var"
    Private SFind As String
    Private DS As New DataSet
    Private Ok, Send, dano As Boolean
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Both adapters are created along with the form, so neither is Nothing on first use.
    ''' </summary>
    Private Adapt As New SqlDataAdapter
    Private AAdapt As New OleDbDataAdapter
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Class-level Dim fields are Private, and these integers start at zero.
    ''' </summary>
    Dim LastCol, LastRow, i, j, NumB, NumRec As Integer
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may be Nothing, so it is checked before being disposed.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if freeing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
