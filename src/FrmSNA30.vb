' Declares the designer-managed part of a Windows Forms form: grid text-box columns, two buttons
' and a date picker held as WithEvents fields, followed by private fields for flags, counters,
' codes and text. Because the class is Partial, these declarations join the other parts of
' FrmSNA30 into one class, so every method of the form sees the same fields.
Imports System.Resources
Imports System.ComponentModel
Imports System.Windows
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with a Handles clause on these fields attach to the
    ''' control's events, and reassigning a field moves those handlers to the new object.
    ''' </summary>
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
    ''' <summary>
    ''' These buttons and the date picker are the only controls declared in this part besides the
    ''' grid columns; handlers for them need the WithEvents binding above.
    ''' </summary>
    Friend WithEvents CmdExp1 As System.Windows.Forms.Button
    Friend WithEvents CmdPrice As System.Windows.Forms.Button
    Friend WithEvents TDate2 As System.Windows.Forms.DateTimePicker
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

    ''' <summary>
    ''' Dim at class level makes these fields Private; each Boolean starts as False until some
    ''' method sets it.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    Dim Ok As Boolean
    Dim dano As Boolean
    ''' <summary>
    ''' Declared without an initializer, so it holds the type's default value until assigned.
    ''' </summary>
    Dim Coll_Rec As MdlConnection.Coll_Recs


    ''' <summary>
    ''' Integer fields start at 0, so code reading them before assignment gets zero rather than an
    ''' error.
    ''' </summary>
    Dim NumRec As Integer
    Dim NumQ As Integer


    Dim CodeInv As Integer
    ''' <summary>
    ''' String fields start as Nothing, which string comparisons and concatenation in Visual Basic
    ''' treat differently from a method call on the value, which would throw.
    ''' </summary>
    Dim NoInv As String
    Dim LNumInv As String
    Dim SFind As String
    Dim NumCode As String
    Dim NCustomer As String

    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' As class fields rather than locals, i and j keep their values between calls and are shared
    ''' by every method of the form, so one method changing them affects any other that relies on
    ''' them.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer

End Class
