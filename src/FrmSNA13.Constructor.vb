' Holds the form's shared state fields, builds its designer controls in the constructor, and
' releases the designer component container before the base form cleans up.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form
#Region "Varibales"
    Private DS As New DataSet
    Private UUID As String = ""

    Dim MSolM As Double = 1 'عدد الوحدات
    Private LSolM As New ListBox
    Private MenuType As Byte = 0
    Private Id_Number As New ListBox
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    Private IsChanged As Boolean = False
    Private bDoNotEdit As Boolean = False

    Private CodeInvContract As New ComboBox
    Private EnNoInvContract As New ComboBox






#End Region

    ''' <summary>
    ''' Calls the designer-generated setup so the form's controls exist once construction ends.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if releasing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
  
End Class
