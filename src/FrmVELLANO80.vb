' Declares a Windows Forms form class holding only instance state: record fields typed from
' MdlConnection, Double values, and String, Integer and Boolean fields.
Imports System.ComponentModel
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer-managed container for the form's non-visual components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Dim SExit As Boolean
    ''' <summary>
    ''' At class level, Dim declares these flags Private and initialises them False.
    ''' </summary>
    Dim NewEdit, dano, Ok As Boolean
    Private Con_Rec As MdlConnection.Con_Recs
    Private Inv_Rec As MdlConnection.Inv_Recs
    Private Sum_Rec As MdlConnection.Sum_Recs
    Private SSTotal As Double
    Private SPTotal As Double
    Private SProfit As Double
    Private NoInv, InvNoInv, LNumInv As String
    Private SFind As String
    Private MyDataName As String
    Private NCustomer, tNumCode As String
    Private F_UUID As String
    Private NumRec, InvNumRec, InvCodeInv, CodeInv As Integer
    Private ACC_D_NumB As Integer
    ''' <summary>
    ''' Class-level i and j are one shared pair per form instance, not per method.
    ''' </summary>
    Private NumQ, LastCol, LastRow As Integer, i As Integer, j As Integer, NumB As Integer, IsClose As Integer
End Class
