' Declares part of a Windows Forms form: its designer-bound controls and the private fields that
' the form's other partial parts can read and write, with no logic of its own.
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Windows
Imports System.Drawing.Printing
Imports System.Threading
Imports CrystalDecisions.Shared
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports SDKNETFrameWorkLib
Imports Newtonsoft.Json
Imports RestSharp
Imports System.ComponentModel.Design
Imports System.Text.Json
Imports System.Text.Json.Serialization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents makes these controls reachable across the assembly and lets methods bind
    ''' to their events with Handles clauses. Assigning a new instance to a field moves those
    ''' handlers to the new object.
    ''' </summary>
    Friend WithEvents CustomerBalance As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CustomerMobile As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CmdACCB As System.Windows.Forms.Button
    Friend WithEvents CmdACCA As System.Windows.Forms.Button
    Friend WithEvents STotal As System.Windows.Forms.TextBox
    Friend WithEvents SSumNum As System.Windows.Forms.TextBox
    Friend WithEvents SUser As System.Windows.Forms.Label
    ''' <summary>
    ''' The serial port is declared WithEvents like the controls, so its events can be handled
    ''' through Handles clauses too.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents CmdNote As System.Windows.Forms.Button
    Friend WithEvents CmdKg As System.Windows.Forms.Button
    Friend WithEvents FPay As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CmdImage As System.Windows.Forms.Button

    ''' <summary>
    ''' Until assigned, each Boolean field starts as False, each Integer as 0, and each Double as
    ''' 0.0.
    ''' </summary>
    Private SExit As Boolean
    Private NewEdit As Boolean
    Private POS_Rec As POS_Recs
    Private Is_Upload As Boolean
    Private New_Inv_Rec As Inv_Recs
    ''' <summary>
    ''' One As clause types every name before it, so Ok, dano and IsNum are all Boolean.
    ''' </summary>
    Private Ok, dano, IsNum As Boolean
    Private CodeACC, CodeInv As Integer
    Private LastNCustomer As Integer
    Private MVAT_Gift, TotalGift As Double
    Private Shift4 As Boolean
    Private LastCol, LastRow As Integer
    Private i, j, NumB, tNumCode As Integer
    Private NumRec, NumQ, ACC_D_NumB, CPay As Integer
    Private NCustomer As Integer
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string, so code that reads them before
    ''' assignment must allow for Nothing.
    ''' </summary>
    Private SFind, PayE, NoInv, NoInvE, LNoInv, LNumInv As String
    Private OMVAT1, OMVAT2, OMVAT3 As Double
    Private QRCode As String
    Private TPay As String
    Private GroupClick, CodeD, NameD, SCode, CCode As String
    Private SMoney, SumNum, Pay As String
    Private Maden, Daen, Betwen, Balance, SumLines, Payment, SolPay As Double
    Private Total, TotalCost, SumKg, Discount As Double
    Private SolD As Double
End Class
