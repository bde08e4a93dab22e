' Declares part of a Windows Forms window: a designer-marked partial class holding its controls
' and the form-level state that its event code would share. The controls are declared WithEvents
' so that methods elsewhere in the class can bind to them with Handles clauses. The fields below
' the controls hold working values that persist for the life of the form instance.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA70
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from any code in the same assembly, not only from this
    ''' form.
    ''' </summary>
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Balance As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdImage As System.Windows.Forms.Button
    Friend WithEvents TPayE As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RMoney10 As System.Windows.Forms.CheckBox
    Friend WithEvents CMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditLabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdExp1 As System.Windows.Forms.Button
    Friend WithEvents Total As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Payment As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MVAT As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents SolNet As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This grid's column objects are declared below as separate fields, so code can refer to a
    ''' column directly rather than by index or name string.
    ''' </summary>
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents ContType As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ContractNo As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents DGMaden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' These declarations use short type names, which resolve only because System.Windows.Forms is
    ''' imported at project level.
    ''' </summary>
    Friend WithEvents TSaleE2 As CheckBox
    Friend WithEvents TSaleE1 As CheckBox
    Friend WithEvents Name1 As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Code1 As TextBox

    ''' <summary>
    ''' This is the only Public field, so it is the one value outside code can set on a form
    ''' instance before or after showing it.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' Fields declared with Dim at class level are Private and start at their defaults: False, 0 or
    ''' Nothing.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    Dim Ok As Boolean
    Dim dano As Boolean
    Dim Hor_Rec As Hor_Recs
    Dim Maden As Double
    Dim Daen As Double
    Dim Betwen As Double
    Dim WithOut As Double
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Because this counter is a field and not a local, its value carries over between method
    ''' calls.
    ''' </summary>
    Dim i As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer
    Dim NumRec As Integer
    Dim NumQ As Integer
    Dim CodeInv As Integer
    Dim CoN As Integer
    ''' <summary>
    ''' These strings start as Nothing rather than empty, so code that reads them before assignment
    ''' must allow for that.
    ''' </summary>
    Dim NoInv As String
    Dim LNumInv As String
    Dim SFind As String
    Dim PayE As String
    Dim CodeD As String
    Dim CoD As String
    Dim NameD As String
    Dim NumCode As String
    Dim NCustomer As String
    Dim NumCode1 As String
End Class
