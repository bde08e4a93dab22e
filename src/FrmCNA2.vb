' Partial Windows Forms class that declares the form's designer-managed controls and its private
' working state, and disposes the designer component container when the form is disposed. The form
' is built by a constructor that only calls InitializeComponent. The imported data, JSON and
' cryptography namespaces are not used in the members here.
Imports System.Data.SQLite
Imports System.ComponentModel
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Text.Json
Imports System.Security.Cryptography


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's disposal run even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only on an explicit Dispose call (disposing True)
            ' and only when a container was created.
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
    ''' WithEvents lets procedures attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents Check9 As System.Windows.Forms.CheckBox
    Friend WithEvents Check8 As System.Windows.Forms.CheckBox
    Friend WithEvents Check7 As System.Windows.Forms.CheckBox
    Friend WithEvents Check6 As System.Windows.Forms.CheckBox
    Friend WithEvents Check5 As System.Windows.Forms.CheckBox
    Friend WithEvents Check4 As System.Windows.Forms.CheckBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents NewPass As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OldPass As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmdDel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Check12 As System.Windows.Forms.CheckBox
    Friend WithEvents Check11 As System.Windows.Forms.CheckBox
    Friend WithEvents DaysEdit As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label

    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    Dim PassW As String = ""
    Dim Ok As Boolean = False
    Dim List_Id As New ListBox
    ''' <summary>
    ''' A Visual Basic array bound is the last index, so this holds 170 flags (0 to 169), ChkEmpList
    ''' holds 101 and EditDays 18.
    ''' </summary>
    Dim CheckList(169) As Boolean ' Define the size of the array
    Dim ChkEmpList(100) As Boolean ' Define the size of the array
    Dim EditDays(17) As String ' Define the size of the array

    ''' <summary>
    ''' InitializeComponent runs first, so the designer-built controls exist before any other code
    ''' uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
