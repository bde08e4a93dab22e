' Declares the controls and private state of a Windows Forms form: navigation buttons with a
' search box, payment and invoice inputs, a notes box, editing buttons, a context menu with one
' item, one DataGridView and eleven grid text-box column fields. Every control field is declared
' WithEvents, so any method can handle its events through a Handles clause. The remaining private
' fields carry form state and start at their type defaults until assigned.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json.Linq
Imports Microsoft.SqlServer.Management.Smo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNE5
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' MoveFirst, MovePrevious, MoveNext and MoveLast are separate buttons, with the SFindText
    ''' search box declared among them.
    ''' </summary>
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Send As System.Windows.Forms.CheckBox
    Friend WithEvents SPay As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Note As System.Windows.Forms.TextBox
    Friend WithEvents CmdImage As System.Windows.Forms.Button
    Friend WithEvents CMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditLabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' DG is the only DataGridView declared here.
    ''' </summary>
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents SPaid As System.Windows.Forms.TextBox
    Friend WithEvents CmdInsert As System.Windows.Forms.Button
    Friend WithEvents CmdCopy As System.Windows.Forms.Button
    Friend WithEvents CmdCut As System.Windows.Forms.Button
    Friend WithEvents CmdPast As System.Windows.Forms.Button
    Friend WithEvents CmdDel As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents SPayE As System.Windows.Forms.TextBox
    Friend WithEvents SNumInv As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As Label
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

    ''' <summary>
    ''' Ok and SExit are Booleans, so both start False.
    ''' </summary>
    Private Ok As Boolean
    Private NoInv As String
    Private SExit As Boolean
    ''' <summary>
    ''' Being a Boolean, NewEdit starts False, which by the mapping above means the Edit state until
    ''' it is set True.
    ''' </summary>
    Private NewEdit As Boolean ' True New     False Edit
    Private Doc_Rec As Doc_Recs
    Private ACC_D_NumB As Integer
    ''' <summary>
    ''' In Visual Basic .NET the single As Integer applies to all three names, so NumRec, NumQ and i
    ''' are each Integer and start at 0.
    ''' </summary>
    Private NumRec, NumQ, i As Integer
    Private LNumDoc As String
    Private LCode As String
    Private SAmount As String
    Private Q_UUID As String
    Private CodeInv As Integer
    Private tNumCode3 As Integer
    ''' <summary>
    ''' LastCol and LastRow are both Integer and start at 0 for the same reason.
    ''' </summary>
    Private LastCol, LastRow As Integer
    ''' <summary>
    ''' These String fields hold Nothing until assigned.
    ''' </summary>
    Private NumRec2 As String
    Private NumRec3 As String
    Private NumRec4 As String
    Private NCustomer As String
    Private NumCode1 As String
    Private NumCode2 As String
    Private NumCode3 As String
    Private NumRec5 As String
End Class
