' Declares the FrmBNA1 form's designer-created grid columns and the label and text box used for
' B_Mensure, along with form-level flags, counters and strings that any method of the form
' instance can share.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these columns' events through Handles clauses, and Friend
    ''' exposes them to code in the same assembly.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn18 As DataGridViewTextBoxColumn
    Friend WithEvents Column20 As DataGridViewTextBoxColumn
    Friend WithEvents Column21 As DataGridViewTextBoxColumn
    Friend WithEvents Column22 As DataGridViewTextBoxColumn
    Friend WithEvents Column23 As DataGridViewTextBoxColumn
    Friend WithEvents Column24 As DataGridViewTextBoxColumn
    Friend WithEvents Column25 As DataGridViewTextBoxColumn
    Friend WithEvents Column26 As DataGridViewTextBoxColumn
    Friend WithEvents Column27 As DataGridViewTextBoxColumn
    Friend WithEvents Column28 As DataGridViewTextBoxColumn
    Friend WithEvents Column29 As DataGridViewTextBoxColumn
    Friend WithEvents Column30 As DataGridViewTextBoxColumn
    Friend WithEvents Column31 As DataGridViewTextBoxColumn
    Friend WithEvents Column32 As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The order of field declarations has no effect on column order in the grid.
    ''' </summary>
    Friend WithEvents Column19 As DataGridViewTextBoxColumn
    Friend WithEvents B_SMensure As Label
    Friend WithEvents B_Mensure As TextBox
    Friend WithEvents Label14 As Label

    Private SExit As Boolean
    ''' <summary>
    ''' Dim at class level makes these fields Private, like SExit, and they start as False, 0 or
    ''' Nothing until assigned.
    ''' </summary>
    Dim NewEdit As Boolean
    Dim NumRec As Integer
    Dim NumG As Integer
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim i As Integer
    Dim Ok As Boolean
    Dim Oky1 As Boolean
    Dim Oky2 As Boolean
    Dim Oky3 As Boolean
    Dim FileName As String
    Dim LCode As String
    Dim LNameA As String
    Dim LGroup As String
    Dim LType1 As String
    Dim LType2 As String
    Dim LType3 As String
End Class
