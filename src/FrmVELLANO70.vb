' Declares, as the designer-maintained half of a partial form class, the controls of one window
' and the private fields its code shares. Controls are declared Friend WithEvents, so event
' handlers in the class can attach with Handles clauses, and other code in the assembly can reach
' them. The fields below the controls hold form-wide state that keeps its value between handler
' calls.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO70
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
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
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents ContType As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Short type names such as Label and TextBox resolve through a namespace import to the same
    ''' control types that are declared with full names above.
    ''' </summary>
    Friend WithEvents Label16 As Label
    Friend WithEvents ContractNo As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents DGMaden As DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As DataGridViewTextBoxColumn
    Friend WithEvents DGCode1 As DataGridViewTextBoxColumn
    Friend WithEvents DGName1 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents DGNote1 As DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents TSaleE2 As CheckBox
    Friend WithEvents TSaleE1 As CheckBox
    Friend WithEvents Name1 As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Code1 As TextBox

    ''' <summary>
    ''' CoUUID is the only Public field, so code outside the form can set it; until then it is
    ''' Nothing.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' These Boolean flags start as False.
    ''' </summary>
    Private SExit As Boolean
    Private NewEdit As Boolean
    Private Ok As Boolean, dano As Boolean
    Private Hor_Rec As MdlConnection.Hor_Recs
    ''' <summary>
    ''' When a comma list shares one As clause, every name gets that type, so all four are Double
    ''' and start at 0.
    ''' </summary>
    Private Maden, Daen, Betwen, WithOut As Double
    ''' <summary>
    ''' The counter i lives at class level, so any method that uses it shares and overwrites the
    ''' same value.
    ''' </summary>
    Private LastCol, LastRow, i As Integer
    Private NumB, ACC_D_NumB, NumRec, NumQ, CodeInv, CoN As Integer
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string.
    ''' </summary>
    Private NoInv, LNumInv, SFind As String, PayE As String, CodeD, CoD As String
    Private NameD, NumCode, NCustomer, NumCode1 As String

End Class
