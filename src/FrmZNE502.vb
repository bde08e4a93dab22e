' Declares part of a Windows Forms form: the designer-managed controls (mostly checked list boxes,
' text boxes, combo boxes, labels and buttons), a few form-level state fields, and a constructor
' that builds the controls through InitializeComponent.
Imports System.IO.Compression
Imports Microsoft.SqlServer.Management.Smo
Imports System.Data.Common

Imports System.Data.SqlClient

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Management

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmZNE502
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles on these controls attach automatically
    ''' whenever the field is assigned a control.
    ''' </summary>
    Friend WithEvents Note71_73 As CheckedListBox
    Friend WithEvents GroupBox08 As GroupBox
    Friend WithEvents Note74_76 As CheckedListBox
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents Note77 As CheckedListBox
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents Note78_81 As CheckedListBox
    Friend WithEvents GroupBox12 As GroupBox
    Friend WithEvents Note82_92 As CheckedListBox
    Friend WithEvents CmdNew As Button
    Friend WithEvents CmdFields As Button
    Friend WithEvents Name14 As Label
    Friend WithEvents Note14 As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Name10 As Label
    Friend WithEvents Note10 As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Name09 As Label
    Friend WithEvents Note09 As TextBox
    Friend WithEvents Label05 As Label
    Friend WithEvents Note93_115 As CheckedListBox
    Friend WithEvents CmdButtons As Button
    Friend WithEvents GroupBox05 As GroupBox
    Friend WithEvents Note70 As ComboBox
    Friend WithEvents Label03 As Label
    Friend WithEvents Note69 As TextBox
    Friend WithEvents Label01 As Label
    Friend WithEvents CmdBackup As Button
    Friend WithEvents CmdRestore As Button
    Friend WithEvents Label07 As Label
    Friend WithEvents Note217 As ComboBox
    Friend WithEvents Note21 As ComboBox

    ''' <summary>
    ''' Class-level Dim fields are Private to the form and keep their values across event handlers.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    ''' <summary>
    ''' NumRec is a Long that starts at 0, and Ok and Oky start False.
    ''' </summary>
    Dim Ok As Boolean, Oky As Boolean, NumRec As Long = 0
    Dim POS_Rec As MdlConnection.POS_Recs
    Dim ArNoInv As New ComboBox
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim LNumDoc01 As String, LNumDoc02 As String

    ''' <summary>
    ''' InitializeComponent must run first, because the WithEvents control fields stay Nothing until
    ''' it assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
