' Declares the controls and working state of a Windows Forms form as a designer-generated partial
' class. The controls are navigation buttons, a search text box, check boxes, combo boxes with
' labels, two context menus with items, a timer and many data-grid text-box columns. The private
' fields hold a dataset, Boolean flags, list boxes, strings and integer counters. The imports
' bring SQL Server data access, threading and Crystal Reports types into scope for every part of
' the class.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls with Handles clauses. Assigning a new
    ''' instance to any of these fields moves those handlers from the old object to the new one.
    ''' Friend access exposes the fields to all code in the same assembly.
    ''' </summary>
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents RMoney10 As System.Windows.Forms.CheckBox
    Friend WithEvents Send As System.Windows.Forms.CheckBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents TSale As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SSend As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TPayE As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditLabel As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers can touch these controls
    ''' directly without marshalling.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Grid columns are held as fields, so code can address a column by reference rather than by
    ''' index or name string.
    ''' </summary>
    Friend WithEvents DGMaden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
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
    Friend WithEvents DGDate1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Boolean fields start as False, so every flag begins cleared until code sets it.
    ''' </summary>
    Private SExit As Boolean
    ''' <summary>
    ''' The DataSet is created by a field initializer, so DS is an empty, non-null dataset from
    ''' construction onward, unless it is reassigned.
    ''' </summary>
    Private DS As New DataSet
    Private NewEdit As Boolean
    Private UUID As String
    Private MSolM As Double
    Private Ok As Boolean
    Private dano As Boolean

    ''' <summary>
    ''' Created by field initializers, these ListBox objects exist before the constructor body runs.
    ''' Their item collections can serve as in-memory lists.
    ''' </summary>
    Private LSolM As New ListBox

    ''' <summary>
    ''' A Byte holds only 0 through 255, and it starts at 0.
    ''' </summary>
    Private MenuType As Byte

    Private Id_Number As New ListBox
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox

    Private IsChanged As Boolean
    Private bDoNotEdit As Boolean

    ''' <summary>
    ''' String fields start as Nothing, not as an empty string, until they are assigned.
    ''' </summary>
    Private NoInv As String
    Private SFind As String
    Private PayE As String
    Private NumCode As String

    Private NumRec As Integer
    Private NumQ As Integer
    Private ACC_D_NumB As Integer
    ''' <summary>
    ''' Dim at class level declares a Private field, so these Dim members share the access of the
    ''' Private fields around them. All Integer fields here start at zero.
    ''' </summary>
    Dim i As Integer
    Dim LastCol As Integer
    Dim LastRow As Integer
    Private j As Integer
    Dim NumB As Integer
    Private CodeInv As Integer
End Class
