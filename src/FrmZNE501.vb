' Holds the designer-managed half of a Windows Form: its child control fields, private
' per-instance state, and a constructor that builds the controls through InitializeComponent.
' Dispose releases the components container only when called explicitly, then always hands off to
' the base Form.
Imports Microsoft.VisualBasic.FileIO.FileSystem

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmZNE501
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form is disposed even if disposing the components
        ' container throws.
        Try
            ' When disposing is False, managed components are left untouched; the Nothing check
            ' guards against an empty container field.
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
    ''' WithEvents lets handlers in this class attach to these controls with Handles clauses.
    ''' </summary>
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Note17 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox05 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox07 As System.Windows.Forms.GroupBox
    Friend WithEvents Note54_58 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox08 As System.Windows.Forms.GroupBox
    Friend WithEvents Note59_61 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox09 As System.Windows.Forms.GroupBox
    Friend WithEvents Note62_66 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Note67 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Note68_71 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Note72_77 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdFields As System.Windows.Forms.Button
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label01 As System.Windows.Forms.Label
    Friend WithEvents CmdRestore As System.Windows.Forms.Button
    Friend WithEvents CmdBackup As System.Windows.Forms.Button
    Friend WithEvents Label03 As System.Windows.Forms.Label
    Friend WithEvents Note78 As System.Windows.Forms.ComboBox
    Friend WithEvents Note18 As System.Windows.Forms.ComboBox
    Friend WithEvents Label05 As System.Windows.Forms.Label
    Friend WithEvents Note79 As System.Windows.Forms.ComboBox

    Dim SExit As Boolean
    ''' <summary>
    ''' Each form instance gets its own empty DataSet.
    ''' </summary>
    Private DS As New DataSet
    Dim Ok As Boolean
    Dim Oky As Boolean
    Dim NumRec As Long = 0
    Dim Inv_Rec As Inv_Recs
    ''' <summary>
    ''' Unlike the controls above, these two are created with New and are not WithEvents, so no
    ''' Handles clause can bind to their events.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' Starts False for every new instance.
    ''' </summary>
    Private IsChanged As Boolean = False

    Dim LNumDoc01 As String
    Dim LNumDoc02 As String

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent runs, so nothing may touch them
    ''' before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
