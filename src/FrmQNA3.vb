' Declares the controls of a Windows Forms form (buttons, a data grid with text columns, a combo
' box, tab pages, text boxes and labels) together with private fields holding form state; the
' class is partial, so the declared members are shared across its parts.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports Microsoft.SqlServer.Management.Smo
Imports Zatca.EInvoice.SDK.Contracts.Models

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmQNA3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets methods in any part of this partial class attach handlers with
    ''' Handles clauses, and assigning a new control to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents MovePrevious As Button
    Friend WithEvents MoveFirst As Button
    Friend WithEvents CMnu As ContextMenuStrip
    Friend WithEvents EditLabel As ToolStripMenuItem
    Friend WithEvents CmdImage As Button
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents SPaid As TextBox
    Friend WithEvents CmdInsert As Button
    Friend WithEvents CmdCopy As Button
    Friend WithEvents CmdCut As Button
    Friend WithEvents CmdPast As Button
    Friend WithEvents CmdDel As Button
    ''' <summary>
    ''' Grid columns are held as fields so code can reach them by name rather than by index.
    ''' </summary>
    Friend WithEvents DGMaden As DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As DataGridViewTextBoxColumn
    Friend WithEvents SGNote As DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGName As DataGridViewTextBoxColumn
    Friend WithEvents DGCustomer As DataGridViewTextBoxColumn
    Friend WithEvents DGCode As DataGridViewTextBoxColumn
    Friend WithEvents DGCCode As DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As DataGridViewTextBoxColumn
    Friend WithEvents DGDate As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Label23 As Label
    Friend WithEvents Discount As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Advance As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents NameH As Label
    Friend WithEvents CodeH As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents GroupBox2 As GroupBox

    ''' <summary>
    ''' Boolean fields start as False until some method sets them.
    ''' </summary>
    Private SExit As Boolean
    Private NewEdit As Boolean

    Private Ok As Boolean
    Private dano As Boolean

    ''' <summary>
    ''' Stays Nothing until assigned, so any use before assignment raises a NullReferenceException.
    ''' </summary>
    Private Cash_Rec As Cash_Recs

    ''' <summary>
    ''' A class-level Dim is Private, so these strings start as Nothing, not as empty strings.
    ''' </summary>
    Dim LCode As String
    Dim NoInv As String


    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim i As Integer
    Dim NumCode As String
    Dim NCustomer As String
    Dim ND As String
    ''' <summary>
    ''' One Dim declares all three as Integer, each starting at 0.
    ''' </summary>
    Dim NumRec, NumCodeD, CodeInv As Integer


End Class
