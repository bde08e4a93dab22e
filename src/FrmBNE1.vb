' Declares part of a Windows Forms form class: fifteen text columns meant for a DataGridView, two
' labels and a text box declared WithEvents, plus private fields holding form-wide flags, counters
' and strings that persist between method calls for the life of each form instance.
Imports System.Data.SqlClient
Imports System.Security.AccessControl
Imports System.IO.Compression

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents, so methods of this class can handle these objects' events through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents Column13 As DataGridViewTextBoxColumn
    Friend WithEvents Column14 As DataGridViewTextBoxColumn
    Friend WithEvents Column15 As DataGridViewTextBoxColumn
    Friend WithEvents Column16 As DataGridViewTextBoxColumn
    Friend WithEvents Column17 As DataGridViewTextBoxColumn
    Friend WithEvents B_SMensure As Label
    Friend WithEvents B_Mensure As TextBox
    Friend WithEvents Label14 As Label

    ''' <summary>
    ''' Each Boolean field here starts as False and each Integer as 0 when a form instance is
    ''' created.
    ''' </summary>
    Private SExit As Boolean
    Private NewEdit As Boolean
    Private NumRec As Integer
    Private NumG As Integer
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Being a field, this counter is shared by every method of the instance rather than local to
    ''' one.
    ''' </summary>
    Private i As Integer
    Private Ok As Boolean
    Private Oky1 As Boolean
    Private Oky2 As Boolean
    Private Oky3 As Boolean
    ''' <summary>
    ''' String fields start as Nothing until assigned.
    ''' </summary>
    Private FileName As String
    Private LCode As String
    Private LNameA As String
    Private LGroup As String
    Private LType1 As String
    Private LType2 As String
    Private LType3 As String
End Class
