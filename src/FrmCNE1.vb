' Adds private state to a designer-generated form partial class: one Boolean and three Integer
' fields, which start as False and zero.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.IO.Ports
Imports System.ComponentModel
Imports Zatca.EInvoice.SDK
Imports System.Net.Security
Imports System.Security.Authentication
Imports System.Net.Mail

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmCNE1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A class-level Dim declares each of these as a Private field of the form instance.
    ''' </summary>
    Dim SExit As Boolean
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim i As Integer
End Class
