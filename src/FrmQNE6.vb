' Declares the controls and form-level state of FrmQNE6, a Windows Forms form. It holds text
' boxes, labels, a combo box, a button and a set of grid text-box columns, along with Boolean
' flags, counters, strings and list holders. Every control field is declared WithEvents, so
' methods of this partial class can attach to their events through Handles clauses. The private
' fields live as long as the form instance and are shared by all of its members.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.SqlServer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNE6
  Inherits System.Windows.Forms.Form

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Friend makes each control reachable from other code in the same assembly. WithEvents lets
  ''' methods of this class bind its events through Handles, and assigning a new object to the field
  ''' moves those handlers to that object.
  ''' </summary>
  Friend WithEvents Text2 As System.Windows.Forms.TextBox
  Friend WithEvents Daen As System.Windows.Forms.TextBox
  Friend WithEvents Betwen As System.Windows.Forms.TextBox
  Friend WithEvents Maden As System.Windows.Forms.TextBox
  Friend WithEvents SName2 As System.Windows.Forms.Label
  Friend WithEvents SName1 As System.Windows.Forms.Label
  Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
  Friend WithEvents CmdImage As System.Windows.Forms.Button
  ''' <summary>
  ''' Each text-box column shows its cells as text and takes effect only once it is added to a
  ''' grid's Columns collection.
  ''' </summary>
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
  Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGStock As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGGroup As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGCode As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGBarCode As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGSerial As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGMensure As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGColor As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGQty As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn

  ''' <summary>
  ''' Fields declared with Dim at class level are Private. Until assigned, the Booleans here start
  ''' False, the numbers 0 and the Strings Nothing.
  ''' </summary>
  Dim SExit As Boolean
  ''' <summary>
  ''' DS and the ListBox and ComboBox fields below are created with the form; the list controls
  ''' are never placed on it.
  ''' </summary>
  Dim DS As New DataSet
  Dim NewEdit As Boolean
  Dim CodeInv As Integer
  Dim UUID As String
  Dim MSolM As Double
  Dim LSolM As New ListBox
  Dim Ok As Boolean
  Dim dano As Boolean
  Dim Doc_Rec As MdlConnection.Doc_Recs
  Dim ArNoInv As New ComboBox
  Dim Id_Number As New ListBox
  Dim Width_List As New ListBox
  Dim Serial_List As New ListBox
  Dim Caption_List As New ListBox
  Dim IsChanged As Boolean
  Dim bDoNotEdit As Boolean
  Dim NoInv As String
  Dim SFind As String
  Dim NumCode1 As String
  Dim NumCode2 As String
  Dim NumRec As Integer
  Dim NumQ As Integer
  ''' <summary>
  ''' A form-level counter is shared by every method, so a loop that calls another method that also
  ''' uses it would have its value changed underneath it.
  ''' </summary>
  Dim i As Integer
  ''' <summary>
  ''' Both start at 0, which is also the first valid grid index, so the initial value cannot be told
  ''' apart from a real first cell.
  ''' </summary>
  Dim LastCol As Integer
  Dim LastRow As Integer
  Dim NumB As Integer
  Dim ACC_D_NumB As Integer
End Class
