' Holds the controls and form-level state for one Windows form. Its buttons, context menu item,
' grid columns, combo box, tab pages and text boxes are declared WithEvents, so handler methods
' elsewhere in the class can bind to their events with Handles clauses. The plain fields below
' carry shared state between those handlers for the life of one form instance.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports SDKNETFrameWorkLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNE3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method in this partial class subscribe to a control through a Handles
    ''' clause, and assigning a new control to one of these fields moves those handlers to it.
    ''' </summary>
    Friend WithEvents MoveNext As Button
    Friend WithEvents MoveLast As Button
    Friend WithEvents CMnu As ContextMenuStrip
    Friend WithEvents EditLabel As ToolStripMenuItem
    Friend WithEvents CmdImage As Button
    Friend WithEvents DG As DataGridView
    Friend WithEvents ACombo1 As ComboBox
    Friend WithEvents Text1 As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents SPaid As TextBox
    Friend WithEvents CmdInsert As Button
    Friend WithEvents CmdCopy As Button
    Friend WithEvents CmdCut As Button
    Friend WithEvents CmdPast As Button
    Friend WithEvents CmdDel As Button
    ''' <summary>
    ''' Typed column fields let code refer to a grid column directly instead of by name or index.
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
    Friend WithEvents Label19 As Label
    Friend WithEvents Advance As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Discount As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents NameH As Label
    Friend WithEvents CodeH As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents GroupBox2 As GroupBox

    ''' <summary>
    ''' A class-level Dim makes a field Private. Booleans start False, Integers 0 and Strings
    ''' Nothing until a handler assigns them.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    ''' <summary>
    ''' This one Dim line declares two separate Boolean fields.
    ''' </summary>
    Dim Ok As Boolean, dano As Boolean
    Dim Cash_Rec As Cash_Recs
    Dim LCode As String
    Dim NoInv As String
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim i As Integer
    Dim NumCode As String
    Dim NCustomer As String
    Dim ND As String
    Dim NumRec As Integer
    Dim NumCodeD As Integer
    Dim CodeInv As Integer

End Class
