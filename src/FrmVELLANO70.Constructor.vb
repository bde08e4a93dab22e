' Holds the form's constructor, its Dispose override and form-level fields visible to every part
' of this partial class.
Imports System.ComponentModel
Partial Public Class FrmVELLANO70
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim MSolM As Double = 1
    Dim LSolM As New ListBox
    Dim MenuType As Byte = 0
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' Each of the two variables gets its own new ComboBox instance.
    ''' </summary>
    Dim CodeInvContract, ArNoInvContract As New ComboBox

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on explicit disposal and when the list exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
