' Holds the private state of a Windows Forms form as flags, three record-typed values, Double and
' Integer values, and strings.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private SExit As Boolean
    ''' <summary>
    ''' Each field here starts at its type's default and keeps its value for the life of the form
    ''' instance.
    ''' </summary>
    Private Ok As Boolean
    Private dano As Boolean
    Private Con_Rec As Con_Recs
    Private Inv_Rec As Inv_Recs
    Private Sum_Rec As Sum_Recs
    Private SSTotal As Double
    Private SPTotal As Double
    Private SProfit As Double
    ''' <summary>
    ''' String fields start as Nothing until first assigned.
    ''' </summary>
    Private NoInv As String
    Private InvNoInv As String
    Private LNumInv As String
    Private SFind As String
    Private MyDataName As String
    Private F_UUID As String
    Private NumRec As Integer
    Private InvNumRec As Integer
    Private InvCodeInv As Integer
    Private CodeInv As Integer
    Private ACC_D_NumB As Integer
    Private NumQ As Integer
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Because i and j are fields, not locals, every method of the form shares them, so a method
    ''' that reuses them changes them for any other.
    ''' </summary>
    Private i As Integer
    Private j As Integer
    Private NumB As Integer
    Private IsClose As Integer
End Class
