Partial Public Class FrmENA1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Mos As Byte = 3
    Dim DS As DataSet = New DataSet
    Dim UUID As String = ""
    Dim Id_Number As ListBox = New ListBox
    Dim LSalesman As Boolean = False
    Dim IsChanged As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call; from the finalizer,
            ' disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so the base Dispose still runs when releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
