' A designer-generated Windows Forms window that declares its controls: a text box, combo boxes,
' checked list boxes inside group boxes, three radio buttons, and New, Fields, Backup and Restore
' buttons. It also declares form-level state: a DataSet, Boolean flags, a record counter, an
' Inv_Recs value and two helper lists. The constructor builds the controls, and Dispose releases
' the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmZNA501
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label24 As Label
    Friend WithEvents Note17 As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents GroupBox05 As GroupBox
    Friend WithEvents GroupBox07 As GroupBox
    Friend WithEvents Note54_58 As CheckedListBox
    Friend WithEvents GroupBox08 As GroupBox
    Friend WithEvents Note59_61 As CheckedListBox
    Friend WithEvents GroupBox09 As GroupBox
    Friend WithEvents Note62_66 As CheckedListBox
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents Note67 As CheckedListBox
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents Note68_71 As CheckedListBox
    Friend WithEvents GroupBox12 As GroupBox
    Friend WithEvents Note72_77 As CheckedListBox
    Friend WithEvents CmdNew As Button
    Friend WithEvents CmdFields As Button
    Friend WithEvents Option3 As RadioButton
    Friend WithEvents Option2 As RadioButton
    Friend WithEvents Option1 As RadioButton
    Friend WithEvents Label01 As Label
    Friend WithEvents CmdRestore As Button
    Friend WithEvents CmdBackup As Button
    Friend WithEvents Label03 As Label
    Friend WithEvents Note78 As ComboBox
    Friend WithEvents Note18 As ComboBox
    Friend WithEvents Label05 As Label
    Friend WithEvents Note79 As ComboBox

    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim Ok As Boolean
    Dim Oky As Boolean
    Private NumRec As Long = 0
    Private Inv_Rec As Inv_Recs
    ''' <summary>
    ''' These two lists are created when the form object is built, before the constructor body calls
    ''' InitializeComponent.
    ''' </summary>
    Private EnNoInv As New ComboBox
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim LNumDoc01 As String
    Dim LNumDoc02 As String

    ''' <summary>
    ''' InitializeComponent must run before any control is used, because the WithEvents control
    ''' fields stay Nothing until it assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is released only on explicit disposal and only when it exists; during
            ' finalization disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
