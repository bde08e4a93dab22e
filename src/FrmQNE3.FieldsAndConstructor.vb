' Holds the form's instance state (a dataset, a UUID string, helper list and combo controls, and
' change flags), runs the designer setup in the constructor, and releases the designer's
' components on disposal.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class FrmQNE3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet
    Dim UUID As String = ""

    Dim LSolM As New ListBox
    Dim MenuType As Byte = 0
    Dim ArNoInv As New ComboBox
    Dim LCodeInv As New ComboBox
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no components, so it is checked
            ' before disposing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, base-class disposal still runs even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
