' Declares the controls and form-level state of a Windows Forms window. The constructor calls
' InitializeComponent, which creates the WithEvents control fields. The plain fields below hold
' state shared by the class's methods.
Imports ACCOUNT.MdlUserActivityLog
Imports ACCOUNT.MDLSetVAR
Imports System.Security.Cryptography
Imports System.Math
Imports System.Data

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmZNA502
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with Handles receive these controls' events, and Friend
    ''' makes the controls reachable from anywhere in the assembly.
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

    Private SExit As Boolean
    ''' <summary>
    ''' Created empty along with the form, so its tables can be filled without first checking for
    ''' Nothing.
    ''' </summary>
    Dim DS As New DataSet
    Dim Ok As Boolean
    Dim Oky As Boolean
    Dim NumRec As Long = 0
    Dim POS_Rec As MdlConnection.POS_Recs
    Dim EnNoInv As New ComboBox
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim LNumDoc01 As String
    Dim LNumDoc02 As String

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because until it assigns them
    ''' they are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
