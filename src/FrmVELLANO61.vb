' Declares, in the designer-generated partial half of a Windows Forms form, the grid columns,
' check boxes, tab page, buttons, labels and text boxes the form shows, plus the form-level state
' fields its code reads and writes. Only declarations appear here, so each field keeps its type's
' default value until code of the form assigns it.
Imports System.Data.SqlClient
Imports System.Math
Imports ZXing
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlFunctions
Imports CrystalDecisions.CrystalReports.Engine
Imports Newtonsoft.Json
Imports UblLarsen.Ubl2
Imports System.Net.Http
Imports CrystalDecisions.Shared
Imports ACCOUNT.MdlProgram
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.ApplicationServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause on these fields attach automatically, and
    ''' those handlers follow any new instance later assigned to the field.
    ''' </summary>
    Friend WithEvents DGVAT As DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As DataGridViewTextBoxColumn
    Friend WithEvents DGNote As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents DGMaden As DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As DataGridViewTextBoxColumn
    Friend WithEvents DGCode1 As DataGridViewTextBoxColumn
    Friend WithEvents DGName1 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents DGNote1 As DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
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

    ''' <summary>
    ''' The only Public field, so code outside the form can set or read it; it is Nothing until
    ''' assigned.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' A class-level Dim is Private, and these Booleans start as False.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    Dim Ok, dano As Boolean
    Dim Sum_Rec As Sum_Recs
    Dim Is_Upload As Boolean

    ''' <summary>
    ''' In VB.NET one As clause applies to every name in the list, so all three are Strings that
    ''' start as Nothing.
    ''' </summary>
    Dim NoInv, LNumInv, SFind As String
    Dim PayE As String
    Dim CodeD, NameD As String
    Dim NumCode, NCustomer As String

    Dim CoD As String
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' All seven are Integers starting at 0; because i and j are fields rather than locals, a value
    ''' one method leaves in them is still there when another method reads them.
    ''' </summary>
    Dim i, j, NumB, ACC_D_NumB, NumRec, NumQ, CodeInv As Integer
    Dim CoN As Integer

End Class
