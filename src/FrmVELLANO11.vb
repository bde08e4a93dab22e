' Declares part of the FrmVELLANO11 Windows Forms form: designer-created controls held in
' WithEvents fields, plus form-level fields that keep state between the form's methods.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets code in the same assembly reach these controls and lets Handles
    ''' clauses in the class bind to their events; assigning a new control to a field moves those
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

    ''' <summary>
    ''' A class-level Dim is Private, so these fields are reachable only inside FrmVELLANO11. CoUUID
    ''' below is the exception, because it is declared Public.
    ''' </summary>
    Dim LNumInv As String
    Public CoUUID As String
    ''' <summary>
    ''' Until assigned, numeric fields hold 0, Boolean fields hold False and String fields hold
    ''' Nothing.
    ''' </summary>
    Dim NumQ As Integer
    Private SExit As Boolean
    Dim NewEdit As Boolean
    Dim NoInv As String
    Dim Ok As Boolean
    Dim dano As Boolean
    Dim Inv_Rec As MdlConnection.Inv_Recs
    Dim Is_Upload As Boolean
    Dim MVAT_Gift As Double
    Dim TotalGift As Double

    Dim SFind As String
    Dim PayE As String
    Dim CodeD As String
    Dim NameD As String
    Dim NumCode As String
    Dim NCustomer As String
    Dim CoD As String
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Counters i and j are fields rather than locals, so a loop in one method changes the values
    ''' any other method then sees.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer
    Dim NumRec As Integer
    Dim CodeInv As Integer
    Dim CoN As Integer

End Class
