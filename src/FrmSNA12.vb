' Declares, as one part of a partial Windows Forms class, the form's data-grid text columns, its
' button, combo box, text box, labels and check boxes, and the class-level fields that hold its
' working state. The WithEvents controls let event handlers in other parts of the class bind to
' them with Handles clauses. The plain fields are shared by every method of the form and keep
' their values between calls for the life of each form instance.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Threading
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK.Contracts.Models
Imports UblLarsen.Ubl2
Imports Newtonsoft.Json
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents, so handlers in other parts of this partial class can attach with
    ''' Handles clauses; assigning a new object to one of these fields moves those handlers to the
    ''' new object.
    ''' </summary>
    Friend WithEvents DGGroup As DataGridViewTextBoxColumn
    Friend WithEvents DGCode As DataGridViewTextBoxColumn
    Friend WithEvents DGName As DataGridViewTextBoxColumn
    Friend WithEvents DGBarCode As DataGridViewTextBoxColumn
    Friend WithEvents DGMensure As DataGridViewTextBoxColumn
    Friend WithEvents DGColor As DataGridViewTextBoxColumn
    Friend WithEvents DGSerial As DataGridViewTextBoxColumn
    Friend WithEvents DGQty As DataGridViewTextBoxColumn
    Friend WithEvents DGType As DataGridViewTextBoxColumn
    Friend WithEvents DGDiscount As DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As DataGridViewTextBoxColumn
    Friend WithEvents DGVAT As DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As DataGridViewTextBoxColumn
    Friend WithEvents DGNote As DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents CmdExp1 As Button
    Friend WithEvents ContType As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ContractNo As TextBox
    Friend WithEvents Label16 As Label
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

    ''' <summary>
    ''' Public, unlike the fields below, so code outside the form can read or set it on a form
    ''' instance; it holds Nothing until assigned.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' Dim at class level makes these fields Private to the form; Boolean fields start as False.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    ''' <summary>
    ''' In VB.NET this single As clause gives both Ok and dano the Boolean type.
    ''' </summary>
    Dim Ok, dano As Boolean
    Dim Inv_Rec As MdlConnection.Inv_Recs

    ''' <summary>
    ''' These strings hold Nothing until a method assigns them, so a method that reads one first
    ''' must allow for that.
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
    ''' <summary>
    ''' Integer fields start at zero until assigned.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Because i and j are fields rather than locals, any method that loops with them changes the
    ''' value every other method of the form sees.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer
    Dim NumRec As Integer
    Dim NumQ As Integer
    Dim CodeInv As Integer
    Dim CoN As Integer
End Class
