' Holds part of a Windows Forms form class: a set of grid text-box columns and the private fields
' that carry the form's working state. The columns are Friend WithEvents fields, so other parts of
' the partial class can attach handlers with Handles clauses, and code elsewhere in the assembly
' can reach them. The private fields are shared by every member of the class across all its
' partial files, so their values persist between event handler calls.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each column is reached through its field rather than by name, so renaming a field means
    ''' updating every Handles clause and reference that uses it.
    ''' </summary>
    Friend WithEvents Column22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column24 As System.Windows.Forms.DataGridViewTextBoxColumn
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
    Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column25 As System.Windows.Forms.DataGridViewTextBoxColumn

#Region " Data field Definitions"

    ''' <summary>
    ''' Like the other Boolean flags below, this starts as False until some member of the class sets
    ''' it.
    ''' </summary>
    Private SExit As Boolean

    Private NewEdit As Boolean
    Private Ok As Boolean
    Private dano As Boolean
    Private Coll_Rec As MdlConnection.Coll_Recs
    ''' <summary>
    ''' These counters and codes start at 0, so a member that reads one before any assignment gets 0
    ''' rather than an error.
    ''' </summary>
    Private NumRec As Integer
    Private NumQ As Integer
    Private CodeInv As Integer
    ''' <summary>
    ''' These string fields start as Nothing, not an empty string; VB's = operator treats Nothing as
    ''' equal to "", but calling a member such as Length on one before assignment throws a
    ''' NullReferenceException.
    ''' </summary>
    Private NoInv As String
    Private LNumInv As String
    Private SFind As String
    Private NumCode As String
    Private NCustomer As String
    ''' <summary>
    ''' LastCol and LastRow start at 0, which is also a grid's first valid index, so a 0 alone does
    ''' not show whether a position was ever stored.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Because i and j are class-level, all members share them; a loop that calls another member
    ''' which also loops with them will find its counter changed on return.
    ''' </summary>
    Private i As Integer, j As Integer
    Private NumB As Integer
    Private ACC_D_NumB As Integer

#End Region

End Class
