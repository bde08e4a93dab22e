' Holds the form's state (a dataset, list boxes created in code, button lists, a serial port and
' running numbers), builds the designer controls on construction, and frees them on disposal.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim LSolM As New ListBox, Id_Number As New ListBox, Width_List As New ListBox
    Dim Serial_List As New ListBox, Caption_List As New ListBox,bDoNotEdit As Boolean = False
    Private MaxButtons As Byte = 21
    Dim GroupList As New List(Of System.Windows.Forms.Button)
    Dim ItemsList As New List(Of System.Windows.Forms.Button)
    Dim Pole As New IO.Ports.SerialPort

    Dim FirstPrinter As Byte = 0
    Dim SolM As Double = 1
    Dim TotalToDis As Double = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, and only when the designer
            ' created a container for them.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            ' Placed in Finally so the base form is still disposed if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
