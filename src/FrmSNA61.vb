' Declares part of a Windows Forms form class: the controls it holds as WithEvents fields and the
' form-level state its methods share. The controls include grid text columns, a combo box, check
' boxes, a tab page, two buttons, and a group box with labelled text boxes. The imports bring in
' the cryptography namespace and an e-invoicing SDK with its contracts namespace. Because the
' class is Partial, the compiler merges these declarations with the class's other declarations
' into one type.
Imports System.Security.Cryptography
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these controls. WithEvents lets methods of
    ''' the class attach to their events through Handles clauses. Each field holds Nothing until it
    ''' is assigned.
    ''' </summary>
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ContType As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ContractNo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DGMaden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TSaleE2 As System.Windows.Forms.CheckBox
    Friend WithEvents TSaleE1 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CmdExport As System.Windows.Forms.Button
    Friend WithEvents CmdUpLoad As System.Windows.Forms.Button
    Friend WithEvents QRCode As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents PIH As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents InvTypeCode2 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents InvTypeCode1 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents InvoiceHash As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents SUUDI As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TimeUpload As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents DateUpload As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Uploaded As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label

    ''' <summary>
    ''' Public, so code outside the form can read or assign it. As a String field, it starts as
    ''' Nothing.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' As fields rather than locals, these values persist between method calls. Boolean flags start
    ''' False until some method sets them.
    ''' </summary>
    Dim SExit As Boolean

    Dim NewEdit As Boolean

    Dim LNumInv As String
    Dim NoInv As String
    Dim CoN As Integer
    Dim SFind As String
    Dim Ok As Boolean
    Private dano As Boolean
    Dim PayE As String
    Private Sum_Rec As Sum_Recs
    Dim Is_Upload As Boolean
    Dim CodeD As String
    Dim NameD As String
    Dim NumCode As String
    Dim NCustomer As String
    Dim CoD As String
    ''' <summary>
    ''' Integer fields like this one start at zero until assigned.
    ''' </summary>
    Dim CodeInv As Integer
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' i and j are fields, not locals. Every method of the class that uses them reads and writes
    ''' the same two values, and those values carry over from one call to the next.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer
    Dim NumRec As Integer
    Dim NumQ As Integer
End Class
