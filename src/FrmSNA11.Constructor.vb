Imports SDKNETFrameWorkLib
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim MSolM As Double = 1
    Dim LSolM As New ListBox
    ' View Invoice
    Dim MenuType As Byte = 0 ' The form was displayed from menu: 0 = View , 1 = Edit 
    Dim Id_Number As New ListBox ' save Id Number of Products
    Dim Width_List As New ListBox ' save width of columns
    Dim Serial_List As New ListBox ' save Line Number to sort
    Dim Caption_List As New ListBox ' save displayed columns
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    ' End of [View Invoice]
    Private CodeInvContract As New ComboBox
    Private EnNoInvContract As New ComboBox

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only on explicit disposal; from a finalizer, components may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is still disposed even when disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
