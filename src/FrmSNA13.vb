' Declares a Windows Forms form's controls and its form-level state variables, with no methods
' acting on them here. The DesignerGenerated attribute marks the class for the Windows Forms
' designer. Every control field is declared WithEvents, so any method of the class can attach to
' its events with a Handles clause. The remaining fields are plain state shared by all members of
' the form instance, such as flags, running totals, counters and saved codes.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Net.Mime.MediaTypeNames
Imports Text = System.Text
Imports System.Text.Encoding
Imports System.Data.OleDb
Imports System.Web
Imports ACCOUNT.MdlConnection

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend scope makes each control reachable from any code in the same assembly, not only from
    ''' this form.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents SDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents CmdInsert As System.Windows.Forms.Button
    Friend WithEvents CmdCopy As System.Windows.Forms.Button
    Friend WithEvents CmdCut As System.Windows.Forms.Button
    Friend WithEvents CmdPast As System.Windows.Forms.Button
    Friend WithEvents CmdDel As System.Windows.Forms.Button
    Friend WithEvents CmdFind As System.Windows.Forms.Button
    Friend WithEvents Total As System.Windows.Forms.TextBox
    Friend WithEvents SumNum As System.Windows.Forms.TextBox
    Friend WithEvents CmdPrint As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumInv As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TSale As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents SName As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Note As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents SolM As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents SMoney As System.Windows.Forms.ComboBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents CmdMaster As System.Windows.Forms.Button
    Friend WithEvents TDate1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents ACombo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Daen As System.Windows.Forms.TextBox
    Friend WithEvents Betwen As System.Windows.Forms.TextBox
    Friend WithEvents Maden As System.Windows.Forms.TextBox
    Friend WithEvents CmdXls1 As System.Windows.Forms.Button
    Friend WithEvents CmdQty As System.Windows.Forms.Button
    Friend WithEvents CmdCMoney As System.Windows.Forms.Button
    Friend WithEvents CmdXls As System.Windows.Forms.Button
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewTextBoxColumn48 As DataGridViewTextBoxColumn
    Friend WithEvents Column14 As DataGridViewTextBoxColumn
    Friend WithEvents TSaleE2 As CheckBox
    Friend WithEvents TSaleE1 As CheckBox

    ''' <summary>
    ''' The only Public data field, so code outside the form can read or set it on an instance.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' Class-level Dim fields are Private, and these Booleans start as False until code sets them.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Both names share the Boolean type from the single As clause.
    ''' </summary>
    Dim Ok, dano As Boolean
    Dim Inv_Rec As MdlConnection.Inv_Recs

    ''' <summary>
    ''' Both fields are Double and start at 0.
    ''' </summary>
    Dim MVAT_Gift, TotalGift As Double

    ''' <summary>
    ''' All six are Strings and start as Nothing, not as empty strings, so code reading them must
    ''' handle Nothing.
    ''' </summary>
    Dim NoInv, LNumInv, SFind, PayE, CodeD, NameD As String
    Dim NumCode, NCustomer, CoD As String
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' Loop-style names such as i and j are fields here, so every method that uses them shares the
    ''' same values across calls.
    ''' </summary>
    Dim i, j, NumB, ACC_D_NumB, NumRec, NumQ, CodeInv As Integer
    Dim CoN As Integer
End Class
