' Holds the per-form state of FrmSNA50 and handles its construction and teardown: the constructor
' builds the controls through InitializeComponent, and Dispose frees the components container
' before the base form releases its own resources.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports Zatca.EInvoice.SDK


Partial Public Class FrmSNA50


    Inherits System.Windows.Forms.Form

    Private DS As New DataSet
    Dim UUID As String = ""
    Private MSolM As Double = 1
		
	Private LSolM As New ListBox()
    Private MenuType As Byte = 0

		Private Id_Number As New ListBox()
		Private Width_List As New ListBox()
		Private Serial_List As New ListBox()
		Private Caption_List As New ListBox()

    Dim IsChanged As Boolean = False
    Private bDoNotEdit As Boolean = False

#Region "InitializeComponent"

    Private CodeInvContract As New System.Windows.Forms.ComboBox()
    Private EnNoInvContract As New System.Windows.Forms.ComboBox()

    ''' <summary>
    ''' InitializeComponent runs here so the controls exist before any other form code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Dispose فرم"

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Contained components are released only when disposing is True, so a finalizer-driven
            ' call leaves them alone.
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


#End Region

End Class
