' Holds the designer-side declarations of a form: a button and the text columns of a data grid,
' followed by form-level state such as edit flags, a DataSet, counters and helper list controls.
' The constructor builds the controls through InitializeComponent. Dispose releases the designer's
' component container before handing off to the base form.
Imports ZXing
Imports ACCOUNT.MdlConnection
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports ZXing.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls with Handles clauses; the fields are
    ''' assigned when InitializeComponent runs.
    ''' </summary>
    Friend WithEvents CmdImage As System.Windows.Forms.Button
    Friend WithEvents DGDaen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMaden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCustomer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumInv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn

    Dim Ok As Boolean
    Dim SExit As Boolean
    ''' <summary>
    ''' Created with New at construction, like the ListBox and ComboBox fields below, so these are
    ''' never Nothing when first read.
    ''' </summary>
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    Dim CodeInv As Integer
    Private UUID As String = ""
    Private LSolM As New ListBox  'دفتر الصناديق
    Dim Cash_Rec As Cash_Recs
    Dim SFind As String
    Dim NoInv As String
    Dim ArNoInv As New ComboBox
    Dim LCodeInv As New ComboBox
    Dim Id_Number As New ListBox

    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False

    Dim NumRec As Integer
    Dim NumCodeD As Integer
    ''' <summary>
    ''' Class-level loop counters visible to every method of the form, so a loop in one method can
    ''' change a value another method relies on.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if releasing the components throws.
        Try
            ' Managed components are released only when disposing is True, and components stays
            ' Nothing if nothing was added to the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
