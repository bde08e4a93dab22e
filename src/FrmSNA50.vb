' Declares the controls and form-level state of a Windows Forms form: grid text columns, a combo
' box, a text box, labels, a data grid and a check box, followed by fields that carry working
' values between the form's methods. Being Partial, the class merges these members with any other
' Partial declaration of FrmSNA50 into one type, so every field here is visible to every method of
' the form. Nothing in this file assigns a value, so each field starts at its type default until
' code sets it.
Imports CrystalDecisions.CrystalReports.Engine
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlGeneral
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports System.Math
Imports Microsoft.VisualBasic.Logging
Imports Microsoft.VisualBasic.FileIO
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports UblLarsen.Ubl2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets the form's methods attach to these controls' events with Handles clauses,
    ''' and Friend keeps them reachable from code in the same assembly but not from outside it.
    ''' </summary>
    Friend WithEvents DGVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ContType As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ContractNo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TDG1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn35 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn36 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn37 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn38 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn39 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn40 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn41 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn42 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn43 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn44 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn45 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn46 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn47 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn48 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TSaleE2 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The only Public field, so code outside the form can set or read it directly, for instance
    ''' before showing the form; it stays Nothing until something assigns it.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' Dim at class level makes these fields Private to the form. The Booleans start False and keep
    ''' their values from one event handler to the next until they are reset.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    Dim Inv_Rec As Inv_Recs
    Dim Order_Rec As Order_Recs
    Dim Transfer_Rec As Transfer_Recs
    ''' <summary>
    ''' These Doubles start at 0 and persist between calls, so a total built up in one of them must
    ''' be reset before a new pass or it adds onto the previous result.
    ''' </summary>
    Dim Maden As Double
    Dim Daen As Double
    Dim Betwen As Double
    Dim MVAT_Gift As Double
    Dim TotalGift As Double
    Dim Ok As Boolean
    Dim dano As Boolean
    Dim Send As Boolean
    Dim RMoney10 As Boolean
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Class-level counters shared by every method: if a method looping on i calls another method
    ''' that also loops on i, the outer loop sees the changed value on return.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    ''' <summary>
    ''' Integer fields start at 0 and are never reset automatically when the form is reused.
    ''' </summary>
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer
    Dim NumRec As Integer
    Dim NumQ As Integer
    Dim CodeInv As Integer
    Dim CoN As Integer
    ''' <summary>
    ''' These String fields start as Nothing, so calling an instance method such as Trim on one
    ''' before it is assigned throws a NullReferenceException.
    ''' </summary>
    Dim NoInv As String
    Dim LNumInv As String
    Dim SFind As String
    Dim PayE As String
    Dim CodeD As String
    Dim NameD As String
    Dim NumCode As String
    Dim NCustomer As String
    Dim CoD As String
    Dim LNoInv As String
End Class
