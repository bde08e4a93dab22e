' Partial Windows Forms form that declares the form's controls, cleans up its designer component
' container on disposal, and builds its layout through InitializeComponent in the constructor.
' Alongside the controls it holds an OleDb data adapter, a DataSet and six ListBoxes created in
' memory.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmNewA
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed container
            ' is left alone. The container may also be Nothing.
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
    ''' WithEvents lets Handles clauses attach event handlers to these fields, and the handlers
    ''' follow whichever control is currently assigned.
    ''' </summary>
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents CmdEdit As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CmdFolder As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Folder As Label
    Friend WithEvents SFile As TextBox
    Friend WithEvents SName As TextBox
    Friend WithEvents CmdEdit1 As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents PMoney As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents RMoney As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Money As ComboBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Option1 As RadioButton
    Friend WithEvents Option2 As RadioButton
    Friend WithEvents Option3 As RadioButton
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents LMoney As ComboBox
    Friend WithEvents LPMoney As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents LRMoney As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents PartCode As TextBox
    Friend WithEvents PartName As TextBox
    Friend WithEvents SYear As TextBox
    Friend WithEvents Label41 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Check33 As CheckBox
    Friend WithEvents Stock As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Check11 As CheckBox

    Dim XX As Integer = 0
    Private DataSet1 As New DataSet
    ''' <summary>
    ''' No command is set on the adapter here, so it needs a SelectCommand before Fill can load
    ''' DataSet1.
    ''' </summary>
    Private DataRc As New OleDb.OleDbDataAdapter


    ''' <summary>
    ''' Nothing here adds these ListBoxes to the form's Controls collection.
    ''' </summary>
    Private LRM As New ListBox
    Private LPM As New ListBox
    Private LSO As New ListBox

    Private LLRM As New ListBox
    Private LLPM As New ListBox
    Private LLSO As New ListBox

    ''' <summary>
    ''' All control fields stay Nothing until InitializeComponent runs, so it must come first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
