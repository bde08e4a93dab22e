' Declares the controls of FrmCNE2 (check boxes, a list box, old and new password text boxes,
' labels, two buttons and a days text box) as WithEvents fields so event handlers can attach to
' them, plus private state fields and disposal. The constructor calls InitializeComponent before
' anything else.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Check9 As System.Windows.Forms.CheckBox
    Friend WithEvents Check8 As System.Windows.Forms.CheckBox
    Friend WithEvents Check7 As System.Windows.Forms.CheckBox
    Friend WithEvents Check6 As System.Windows.Forms.CheckBox
    Friend WithEvents Check5 As System.Windows.Forms.CheckBox
    Friend WithEvents Check4 As System.Windows.Forms.CheckBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents NewPass As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OldPass As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmdDel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Check12 As System.Windows.Forms.CheckBox
    Friend WithEvents Check11 As System.Windows.Forms.CheckBox
    Friend WithEvents DaysEdit As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label

    Private SExit As Boolean
    Private DS As New DataSet
    Private NumRec As Long = 0
    Private UUID As String = ""
    Private PassW As String = ""
    Private Ok As Boolean = False
    Private List_Id As New ListBox
    ''' <summary>
    ''' VB array sizes give the upper index, so this holds 170 flags (0 to 169); ChkEmpList holds
    ''' 101 and EditDays holds 18.
    ''' </summary>
    Private CheckList(169) As Boolean
    Private ChkEmpList(100) As Boolean
    Private EditDays(17) As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base form's Dispose run even if disposing the components container
        ' throws, and the Nothing check covers a form whose container was never created.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
