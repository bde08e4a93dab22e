' Declares, for the FrmSNA11 form, its designer-managed check boxes, buttons, text boxes and
' labels, and the private fields that hold state shared by the form's other methods; no logic runs
' here.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Math
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlADO
Imports System.Text.Json
Imports SDKNETFrameWorkLib.SDKIntegration
Imports Newtonsoft.Json
Imports RestSharp
Imports System.Net.Http

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, any method in this class with a matching Handles clause
    ''' is wired to the control automatically, and assigning a new control to the field moves those
    ''' handlers to it.
    ''' </summary>
    Friend WithEvents TSaleE2 As CheckBox
    Friend WithEvents TSaleE1 As CheckBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents CmdExport As Button
    Friend WithEvents CmdUpLoad As Button
    Friend WithEvents QRCode As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents PIH As TextBox
    Friend WithEvents Label31 As Label
    Friend WithEvents InvTypeCode2 As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents InvTypeCode1 As TextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents InvoiceHash As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents SUUDI As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents TimeUpload As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents DateUpload As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Uploaded As TextBox
    Friend WithEvents Label23 As Label

    '=============
    Public CoUUID As String
    ''' <summary>
    ''' These Boolean flags start as False, so each one must be set explicitly before any code
    ''' relies on it being True.
    ''' </summary>
    Private SExit As Boolean ' Formd Of Invices
    Private NewEdit As Boolean
    '======
    Private Ok As Boolean
    Private dano As Boolean
    Private Inv_Rec As Inv_Recs
    '==============
    Private Is_Upload As Boolean
    Private MVAT_Gift As Double
    Private TotalGift As Double

    '===================================
    Private NoInv As String   ' DBO.CCNa.nuinv
    Private LNumInv As String   ' TO Repair Errors Of NumInv
    '======================
    Private SFind As String
    Private PayE As String
    Private CodeD As String
    Private NameD As String
    '======================
    Private NumCode As String
    Private NCustomer As String
    Private CoD As String
    '======================
    Private LastCol As Integer
    Private LastRow As Integer
    Private i As Integer
    Private j As Integer
    '======================
    Private NumB As Integer
    Private ACC_D_NumB As Integer
    Private NumRec As Integer
    Private NumQ As Integer
    Private CodeInv As Integer
    Private CoN As Integer

End Class
