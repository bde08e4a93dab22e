' Declares part of a designer-generated Windows Form: two grid text columns, two check boxes that
' can raise events, and class-level fields that hold state shared by the form's methods.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DataGridViewTextBoxColumn48 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' WithEvents lets handlers in the class bind to these check boxes through Handles clauses.
    ''' </summary>
    Friend WithEvents TSaleE2 As System.Windows.Forms.CheckBox
    Friend WithEvents TSaleE1 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' This is the only public field; Dim at class level makes the rest Private.
    ''' </summary>
    Public CoUUID As String
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    Dim Ok As Boolean
    Dim dano As Boolean
    Dim Inv_Rec As Inv_Recs
    Dim MVAT_Gift, TotalGift As Double
    Dim NoInv, LNumInv, SFind As String
    Dim PayE, CodeD, NameD, NumCode, NCustomer, CoD As String
    ''' <summary>
    ''' i and j are class-level rather than local, so every method that uses them shares the same
    ''' values.
    ''' </summary>
    Dim LastCol, LastRow, i, j As Integer
    Dim NumB, ACC_D_NumB, NumRec, NumQ, CodeInv, CoN As Integer

End Class
