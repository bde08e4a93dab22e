' Declares part of a Windows Forms form: the grid columns, the TDG1 grid and a checkbox as
' controls, plus form-level fields for records, amounts, flags, counters and text. The class is
' marked designer-generated and split with Partial, so all of its parts compile into one type. Its
' fields belong to each form instance, so any method of the class reads and writes the same values
' across events, and they start at their type defaults when the form is created.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports Newtonsoft.Json
Imports UblLarsen.Ubl2.Udt
Imports ACCOUNT.MdlConnection
Imports Analog
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents DGColor As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Friend lets any code in the same assembly reach these columns directly, and WithEvents lets
    ''' methods subscribe to their events with Handles clauses.
    ''' </summary>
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
    ''' <summary>
    ''' TDG1 is the only grid declared here; the longer run of numbered columns below uses fully
    ''' qualified type names but is the same column type as the shorter declarations above.
    ''' </summary>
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
    Friend WithEvents Column14 As DataGridViewTextBoxColumn
    Friend WithEvents TSaleE2 As CheckBox

    ''' <summary>
    ''' CoUUID is the only Public field, so code outside the assembly can also set it; it is Nothing
    ''' until something assigns it.
    ''' </summary>
    Public CoUUID As String
    ''' <summary>
    ''' At class level Dim declares Private fields, so from here on these are visible only inside
    ''' this form; Boolean fields start as False.
    ''' </summary>
    Dim SExit As Boolean
    Dim NewEdit As Boolean
    Dim Inv_Rec As Inv_Recs
    Dim Order_Rec As Order_Recs
    ''For Transfer
    Dim Transfer_Rec As Transfer_Recs
    ''Account
    Dim Maden As Double
    Dim Daen As Double
    Dim Betwen As Double

    Dim MVAT_Gift As Double
    Dim TotalGift As Double
    ''' <summary>
    ''' Flags start as False, so a method that tests one before any assignment takes its False
    ''' branch.
    ''' </summary>
    Dim Ok As Boolean
    Dim dano As Boolean
    Dim Send As Boolean
    Dim RMoney10 As Boolean
    ''' <summary>
    ''' LastCol and LastRow start at 0, which is also a valid grid index, so 0 cannot by itself mean
    ''' that no cell was recorded.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Because i and j are fields rather than locals, any method that uses them as counters changes
    ''' the value every other method of the form sees.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer
    Dim NumRec As Integer
    Dim NumQ As Integer
    Dim CodeInv As Integer
    Dim CoN As Integer
    ''' <summary>
    ''' String fields start as Nothing, not an empty string, until a method assigns them.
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
