Imports System.Data.SqlClient
Partial Public Class FrmQNA5
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet
    Dim UUID As String = "" ' رقم تعريف العملية

    Dim LSolM As New ListBox ' قائمة عينات قسم قبول
    Dim MenuType As Byte = 0 '  0=Rep; 1=Return; 2=From Iqama() ; 3=Search ;4=New Ejar; 5=New TRS; 6=New WH; 7=New Sold; 8=POS
    ''' <summary>
    ''' Each name gets its own ComboBox instance, because As New applies to both.
    ''' </summary>
    Dim ArNoInv, LCodeInv As New ComboBox, Id_Number As New ListBox
    Dim IsChanged As Boolean = False, bDoNotEdit As Boolean = False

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
            ' In Finally so the base form is always released, even when disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
