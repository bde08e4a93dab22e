' Declares part of a Windows Forms class: the Dispose override, sixteen grid column fields, the
' form's working state and a constructor that builds the designer controls. Option Strict Off
' permits late binding and implicit narrowing conversions throughout the class.
Option Strict Off
Option Explicit On
Imports System.Security.Cryptography
Imports SDKNETFrameWorkLib
Imports MySql.Data.MySqlClient
Imports System.Drawing.Drawing2D
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports System.Text.Json
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Zatca.EInvoice.SDK.Contracts.Models

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components can also be Nothing when no container was created.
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
    ''' WithEvents lets handlers attach to these columns through Handles clauses.
    ''' </summary>
    Friend WithEvents DGCode As DataGridViewTextBoxColumn
    Friend WithEvents DGName As DataGridViewTextBoxColumn
    Friend WithEvents DGCCode As DataGridViewTextBoxColumn
    Friend WithEvents DGCustomer As DataGridViewTextBoxColumn
    Friend WithEvents SGNote As DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As DataGridViewTextBoxColumn
    Friend WithEvents DGType As DataGridViewTextBoxColumn
    Friend WithEvents DGSNumDoc As DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGDate As DataGridViewTextBoxColumn
    Friend WithEvents DGNumInv As DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn

    Dim Ok As Boolean
    Dim SExit As Boolean
    ''' <summary>
    ''' A Byte holds only 0 to 255, so assigning a larger value raises an overflow error.
    ''' </summary>
    Dim BCode As Byte = 0
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    Dim UUID As String = ""
    ''' <summary>
    ''' These are built as each form instance is created, so they are never Nothing.
    ''' </summary>
    Dim LSolM As New ListBox
    Dim SFind As String
    Dim NoInv As String
    Dim ArNoInv As New ComboBox
    Dim LCodeInv As New ComboBox

    ''' <summary>
    ''' Each form instance gets its own four empty ListBox objects, none of them placed on the form
    ''' here.
    ''' </summary>
    Private Id_Number As New ListBox
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Dim NumRec As Integer
    Dim NumInv As Integer
    Dim i As Integer
    Dim j As Integer
    Dim NumCodeD As Integer

    ''' <summary>
    ''' InitializeComponent must run first so the designer's controls exist before any other code
    ''' uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
