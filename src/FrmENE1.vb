' Declares the controls and private working fields of a Windows Forms form: first, previous, next
' and last buttons, a search text box, group boxes of labelled text boxes and combo boxes, check
' boxes, radio buttons, and a context menu strip with a menu item. Every control field is declared
' WithEvents, so handlers written with Handles clauses bind to whichever control the field
' currently holds, and assigning another control to the field moves those bindings with it.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmENE1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' E_Text09 is a CheckBox, while E_Text10 further down is a ComboBox, so code must not treat
    ''' the two alike despite the shared prefix.
    ''' </summary>
    Friend WithEvents E_Text09 As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Addr6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents E_Nationality As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Nationality As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Salesman As System.Windows.Forms.CheckBox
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
    ''' <summary>
    ''' From here on the control types are written unqualified, which compiles only because
    ''' System.Windows.Forms is imported. SRMoney is a Label, not an input control like its
    ''' neighbour RMoney.
    ''' </summary>
    Friend WithEvents SRMoney As Label
    Friend WithEvents RMoney As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents Option2 As RadioButton
    Friend WithEvents CMnu As ContextMenuStrip
    Friend WithEvents EditLabel As ToolStripMenuItem

    ''' <summary>
    ''' Fields declared with Dim at class level are Private, and these Booleans hold False until
    ''' something sets them.
    ''' </summary>
    Dim SExit As Boolean

    Dim NewEdit As Boolean

    Dim Ok As Boolean

    Dim Oky1 As Boolean

    ''' <summary>
    ''' NumRec and NumQ are 64-bit Long fields that start at zero.
    ''' </summary>
    Dim NumRec As Long

    Dim NumQ As Long

    'هذا Control
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' LCode, LName and SRasedA hold Nothing until they are assigned.
    ''' </summary>
    Dim LCode As String

    Dim LName As String

    Dim SRasedA As String

End Class
