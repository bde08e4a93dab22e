' Partial Windows Forms form declaring only field state: a designer container, one public string,
' and private flags, numbers, strings, a DataSet and ListBox and ComboBox objects created with
' each form.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.ApplicationServices
Imports CrystalDecisions.CrystalReports.Engine
Imports SDKNETFrameWorkLib
Imports ACCOUNT.MdlConnection

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmSNA63
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The only public field, so code outside the class can set it.
    ''' </summary>
    Public CoUUID As String
    Private SExit As Boolean
    Private DS As New DataSet
    Private NewEdit As Boolean
    Private UUID As String
    Private MSolM As Double
    Private Sum_Rec As MdlConnection.Sum_Recs
    Private LSolM As New ListBox
    Private MenuType As Byte
    Private Id_Number As New ListBox
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    Private IsChanged As Boolean
    Private bDoNotEdit As Boolean
    Private Maden As Double
    Private Daen As Double
    Private Betwen As Double
    Private Ok As Boolean
    Private dano As Boolean
    Private RMoney10 As Boolean

    ''' <summary>
    ''' Dim at class level makes these fields private as well.
    ''' </summary>
    Dim EnNoInvContract As New ComboBox
    Dim CodeInvContract As New ComboBox
    Dim NoInv As String
    ''' <summary>
    ''' The trailing As String types every name in the list, as As Integer does on the lines below.
    ''' </summary>
    Dim LNumInv, SFind, PayE As String
    Dim LNoInv As String
    Dim NumCode, NCustomer As String
    Dim CoD As String
    Dim LastCol, LastRow As Integer
    Dim i, j, NumB, NumRec, NumQ As Integer
    Dim CodeInv, CoN As Integer

End Class
