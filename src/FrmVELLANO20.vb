' Declares the controls and private state of a Windows Forms form: text boxes, labels, buttons, a
' date picker and a serial port, plus flags, counters, codes, text and money fields that the
' form's members share.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Threading
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports System.Text.Json
Imports Microsoft.VisualBasic.Logging
Imports System.IO.Ports
Imports ACCOUNT.MdlConnection
Imports System.Drawing.Printing
Imports zxing
Imports CrystalDecisions.Windows.Forms


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets a Handles clause on a form method bind to each control's events, and
    ''' assigning a new instance to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents CustomerBalance As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents CustomerMobile As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents CmdACCA As Button
    Friend WithEvents CmdACCB As Button
    Friend WithEvents SSumNum As TextBox
    Friend WithEvents STotal As TextBox
    Friend WithEvents SUser As Label
    ''' <summary>
    ''' A SerialPort neither sends nor receives until it has a port name and is opened.
    ''' </summary>
    Friend WithEvents SerialPort1 As IO.Ports.SerialPort
    Friend WithEvents CmdNote As Button
    Friend WithEvents CmdKg As Button
    Friend WithEvents FPay As DateTimePicker
    Friend WithEvents Label15 As Label
    Friend WithEvents CmdImage As Button

    ''' <summary>
    ''' Left unset, these Boolean fields start False and the Integer fields below start at 0.
    ''' </summary>
    Private SExit As Boolean
    Private NewEdit As Boolean
    Private POS_Rec As POS_Recs
    Private Is_Upload As Boolean
    Private New_Inv_Rec As Inv_Recs
    Private Ok As Boolean
    Private dano As Boolean
    Private IsNum As Boolean
    Private CodeACC As Integer
    Private CodeInv As Integer
    Private LastNCustomer As Integer
    Private MVAT_Gift, TotalGift As Double
    Private Shift4 As Boolean
    Private LastCol, LastRow As Integer
    Private i, j As Integer
    Private NumB As Integer
    Private tNumCode As Integer
    Private NumRec As Integer
    Private NumQ As Integer
    Private ACC_D_NumB As Integer
    Private CPay As Integer
    Private NCustomer As Integer
    Private SFind As String
    Private PayE As String
    ''' <summary>
    ''' In VB.NET one As clause types every name in its list, so all four are String and start as
    ''' Nothing rather than empty text.
    ''' </summary>
    Private NoInv, NoInvE, LNoInv, LNumInv As String
    Private OMVAT1, OMVAT2, OMVAT3 As Double
    Private QRCode As String
    Private TPay, GroupClick, CodeD, NameD, SCode, CCode As String
    Private SMoney, SumNum, Pay As String
    ''' <summary>
    ''' All six names here are Double and start at 0.
    ''' </summary>
    Private Maden, Daen, Betwen, Balance, SumLines, Payment As Double
    Private SolPay, Total, TotalCost As Double
    Private SumKg, Discount As Double
    Private SolD As Double
End Class
