' Holds the form's shared state (a DataSet, flags and several ListBox instances created in code),
' builds the designer controls on construction and releases them on disposal.
Imports System.Data.SqlClient
Imports UblLarsen.Ubl2.Maps
Imports System.ComponentModel
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet

    Dim UUID As String = ""

    Dim MSolM As Double = 1
    Dim LSolM As New ListBox
    Dim MenuType As Byte = 0
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed even when disposing the component
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
