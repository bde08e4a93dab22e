' Declares the designer-generated partial form class and its instance fields, shared by the form's
' other code: flags, Double totals, strings and integer counters.
Imports System.Data.SqlClient
Imports System.Data
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlPublic
Imports CrystalDecisions.CrystalReports.Engine


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO63
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public, so code outside the form can set or read it; the fields declared with Dim are
    ''' private.
    ''' </summary>
    Public CoUUID As String
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    Dim Sum_Rec As Sum_Recs
    Dim Maden, Daen As Double
    Dim Betwen As Double
    Dim Ok, dano As Boolean
    Dim RMoney10 As Boolean
    Dim NoInv, LNumInv As String
    Dim SFind, PayE As String
    Dim LNoInv, NumCode, NCustomer, CoD As String
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Each name gets type Integer and starts at 0.
    ''' </summary>
    Dim i, j, NumB, NumRec, NumQ, CodeInv, CoN As Integer

End Class
