' Partial Windows Forms class holding the form's designer-managed component container, the
' WithEvents grid column, button and check boxes, and the per-instance working fields; the
' constructor builds the controls and Dispose releases the component container.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmENA4
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents CmdImage As Button
    Friend WithEvents Send As CheckBox
    Friend WithEvents Audit As CheckBox

    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    Dim SolM As Double = 1
    Private UUID As String = ""
    Dim Ok As Boolean = False
    ''' <summary>
    ''' These ListBox instances are created for each form instance when it is constructed; this code
    ''' never adds them to the form's controls.
    ''' </summary>
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Dim LastCol, LastRow As Integer
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Dim NumCode1, SFind, SMos As String
    Dim ACC_D_NumRec As String
    Dim NumCode2 As String
    Dim ACC_D_NoInv, ACC_D_NoInvE As String
    Dim NumRec, SMonth, SWeek, SDay, TableType, j, i, ACC_D_NumCodeD, ACC_D_NumB, NumQ As Integer

    ''' <summary>
    ''' InitializeComponent must run here before any control is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' The container is only disposed on an explicit Dispose call and only if it was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
