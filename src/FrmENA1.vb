' Declares the designer-generated half of a Windows Forms form. Its child controls are held in
' Friend WithEvents fields, so event handlers anywhere in the class can bind to them with Handles
' clauses. A few private fields hold Boolean flags, Long counters and String values that last for
' the life of each form instance.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmENA1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control field reachable from any code in the same assembly, not only from
    ''' this form.
    ''' </summary>
    Friend WithEvents E_Text09 As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Addr6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents E_Nationality As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Nationality As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Salesman As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButtons that share a parent container are mutually exclusive by default, so checking
    ''' one clears the others in that same container.
    ''' </summary>
    Friend WithEvents Option6 As System.Windows.Forms.RadioButton
    Friend WithEvents Option5 As System.Windows.Forms.RadioButton
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Fax As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents E_Text10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents FRased As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents SRased As System.Windows.Forms.TextBox
    Friend WithEvents Rased As System.Windows.Forms.TextBox
    Friend WithEvents Daen As System.Windows.Forms.TextBox
    Friend WithEvents Maden As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents SRMoney As System.Windows.Forms.Label
    Friend WithEvents RMoney As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    ''' <summary>
    ''' Option2 is grouped with Option5 and Option6 only if it sits in the same parent container as
    ''' they do.
    ''' </summary>
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' These two types are not fully qualified, so they depend on System.Windows.Forms being
    ''' imported for the project.
    ''' </summary>
    Friend WithEvents CMnu As ContextMenuStrip
    Friend WithEvents EditLabel As ToolStripMenuItem

    ''' <summary>
    ''' A class-level Dim declares a Private instance field, so each open form keeps its own copy,
    ''' and these Booleans start as False.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    Dim Ok As Boolean, Oky1 As Boolean
    ''' <summary>
    ''' Long is a 64-bit signed integer, and both of these start at 0.
    ''' </summary>
    Dim NumRec As Long, NumQ As Long
    ''' <summary>
    ''' String fields start as Nothing until code assigns them, so reading one before assignment
    ''' gives Nothing.
    ''' </summary>
    Dim LCode As String, LName As String

    ''' <summary>
    ''' SRasedE is also a per-instance Private field that starts as Nothing.
    ''' </summary>
    Dim SRasedE As String
End Class
