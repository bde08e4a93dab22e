' Designer half of a Windows Forms form that declares grid text columns, private working fields
' and the constructor. The constructor builds the designer controls through InitializeComponent.
' Disposal releases the designer component container first and then always reaches the base form's
' Dispose, even when that release throws.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to the events of each of these columns.
    ''' </summary>
    Friend WithEvents DGCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCCode As System.Windows.Forms.DataGridViewTextBoxColumn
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
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn

    Dim Ok As Boolean
    Dim SExit As Boolean
    Dim BCode As Byte = 0
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    Dim UUID As String = ""
    ''' <summary>
    ''' These ListBox and ComboBox fields are created by field initializers, which run before the
    ''' constructor body calls InitializeComponent.
    ''' </summary>
    Dim LSolM As New ListBox
    Dim SFind As String
    Dim NoInv As String
    Dim ArNoInv As New ComboBox
    Dim LCodeInv As New ComboBox
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Dim LastCol As Integer     ' used for datagridview
    Dim LastRow As Integer    ' used for datagridview
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Dim NumRec As Integer
    Dim NumInv As Integer
    ''' <summary>
    ''' These loop-style counters live at class level, so every method that uses them shares one
    ''' value.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    Dim NumCodeD As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' A false disposing means the call came from finalization, where managed objects must
            ' not be touched; components is Nothing when the designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
