' Declares the designer-managed half of a Windows Forms form: its text boxes, labels, combo box,
' button and text grid columns, plus the private fields the form's own code keeps as state between
' events. Controls are Friend WithEvents fields, so handlers declared with Handles stay bound to
' whichever instance a field holds, and other code in the same assembly can reach them. Boolean,
' numeric and String fields start as False, 0 and Nothing until code assigns them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNA6
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new control to one of these WithEvents fields detaches Handles-bound handlers
    ''' from the old instance and attaches them to the new one.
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
    ''' These are grid columns, not controls; their WithEvents declaration matters only where a
    ''' method names one in a Handles clause.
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

    Private SExit As Boolean
    ''' <summary>
    ''' Dim at class level declares a Private field. DS is created with the form.
    ''' </summary>
    Dim DS As New DataSet
    Private NewEdit As Boolean
    Private CodeInv As Integer
    Private UUID As String
    Private MSolM As Double
    Private Ok As Boolean
    Private dano As Boolean
    Private Doc_Rec As MdlConnection.Doc_Recs
    ''' <summary>
    ''' Both are created with the form rather than left Nothing, so code can use their Items at
    ''' once; these declarations do not place either on the form.
    ''' </summary>
    Private LSolM As New ListBox
    Private ArNoInv As New ComboBox
    ''' <summary>
    ''' All four fields are ListBox, each its own instance, because one As New clause serves every
    ''' name listed before it.
    ''' </summary>
    Private Id_Number, Width_List, Serial_List, Caption_List As New ListBox
    Private IsChanged As Boolean
    Private bDoNotEdit As Boolean
    Private NoInv As String
    Private SFind As String
    Private NumCode1 As String
    Private NumCode2 As String
    Private NumRec As Integer
    Private NumQ As Integer
    ''' <summary>
    ''' A class-level i is shared by every method of the form, so a loop counter keeps its last
    ''' value after the loop, and any called method that also uses i changes it for the caller.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' One As Integer clause covers all four names, so each is an Integer starting at 0.
    ''' </summary>
    Private LastCol, LastRow, NumB, ACC_D_NumB As Integer
End Class
