' Sets up the form's per-instance state (a DataSet, a multiplier starting at 1, five ListBox
' objects and edit flags), its constructor and its disposal.
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class FrmVELLANO30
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
    Public MeTag As String = ""

    ''' <summary>
    ''' InitializeComponent builds the designer's controls, so it must run before any code uses
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False (finalizer path), managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base Dispose still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
