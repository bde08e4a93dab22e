Imports System.Drawing.Printing
Imports System.IO.Ports
Imports ACCOUNT.FrmCNB
Imports Zatca.EInvoice.SDK.Contracts

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCNA1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dim at class level declares Private fields. They are visible to every part of this partial
    ''' class but not outside FrmCNA1. They keep their values for the life of the form instance and
    ''' are not reset between method calls.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NumRec As Long
    Dim Ok As Boolean
    ''' <summary>
    ''' List_Id is not declared WithEvents, so no Handles clause can bind to it. Any event handling
    ''' for it has to be wired with AddHandler.
    ''' </summary>
    Dim List_Id As New ListBox

    Dim bDoNotEdit As Boolean
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Because i is a form-level field, every method that uses it shares the same counter. A loop
    ''' over i must not call another method that also changes i, or the outer loop's position is
    ''' lost.
    ''' </summary>
    Dim i As Integer

    ' Create a variable for the data adapter.
    Dim AAdapt As OleDb.OleDbDataAdapter

End Class
