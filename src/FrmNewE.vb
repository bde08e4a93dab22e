' A Windows form partial class that declares its controls and some per-instance data objects. The
' constructor calls InitializeComponent. Dispose releases the component container before handing
' off to the base Form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmNewE
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Form is disposed even if releasing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed components
            ' are left alone; the Nothing check covers a form whose container was never created.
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
    ''' WithEvents lets methods attach to these controls with Handles clauses; assigning a new
    ''' control to one of these fields moves those handlers to it.
    ''' </summary>
    Friend WithEvents OK_Button As Button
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

    ''' <summary>
    ''' Field initializers run before the constructor body, so this counter starts at 0 and the
    ''' objects below already exist when InitializeComponent is called.
    ''' </summary>
    Dim XX As Integer = 0
    Dim DataSet1 As New DataSet
    Dim DataRc As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' These six ListBox instances are created with each form as plain fields, not as WithEvents
    ''' designer controls.
    ''' </summary>
    Dim LRM As New ListBox
    Dim LPM As New ListBox
    Dim LSO As New ListBox
    Dim LLRM As New ListBox
    Dim LLPM As New ListBox
    Dim LLSO As New ListBox

End Class
