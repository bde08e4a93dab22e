' Designer-side partial form class that declares the form's controls (buttons, combo boxes,
' labels, a note text box and a set of grid text columns) alongside private working state such as
' flags, counters, identifier strings and helper ListBox objects. The constructor runs
' InitializeComponent to build the controls, and Dispose releases the component container before
' handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA40
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and reassigning a field moves
    ''' those handlers to the new instance.
    ''' </summary>
    Friend WithEvents Label19 As Label
    Friend WithEvents Note As TextBox
    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdPrint As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents Customer As ComboBox
    Friend WithEvents Stock As ComboBox
    Friend WithEvents SName As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents DGStock As DataGridViewTextBoxColumn
    Friend WithEvents DGGroup As DataGridViewTextBoxColumn
    Friend WithEvents DGCode As DataGridViewTextBoxColumn
    Friend WithEvents DGName As DataGridViewTextBoxColumn
    Friend WithEvents DGBarCode As DataGridViewTextBoxColumn
    Friend WithEvents DGMensure As DataGridViewTextBoxColumn
    Friend WithEvents DGColor As DataGridViewTextBoxColumn
    Friend WithEvents DGSerial As DataGridViewTextBoxColumn
    Friend WithEvents DGQty As DataGridViewTextBoxColumn
    Friend WithEvents DGType As DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As DataGridViewTextBoxColumn
    Friend WithEvents DGNote As DataGridViewTextBoxColumn
    Friend WithEvents DGVAT As DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents CmdMfact As Button
    Friend WithEvents NumOrder As Label

    ''' <summary>
    ''' Fields without initializers start at their type defaults: False for Booleans, 0 for Integers
    ''' and Nothing for Strings.
    ''' </summary>
    Private SExit As Boolean
    Private DS As New DataSet
    Private NewEdit As Boolean
    Private UUID As String = ""
    Private MSolM As Double = 1
    Private Ok As Boolean
    Private dano As Boolean
    ''' <summary>
    ''' Each form instance gets its own ListBox objects, created by field initialization before the
    ''' constructor body runs.
    ''' </summary>
    Dim LSolM As New ListBox
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Dim Transfer_Rec As MdlConnection.Transfer_Recs
    ''' <summary>
    ''' NoInv and LNumInv share one As clause, so both are String and start as Nothing.
    ''' </summary>
    Private NoInv, LNumInv As String
    Private SFind As String
    Private NumRec As Integer
    Private CodeInv As Integer
    Private i, j, LastCol, LastRow, NumB As Integer
    Private Trf_UUID As String = ""
    Private TSaleE As String = ""

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose call, not during finalization,
            ' and only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
