' Holds the form's shared state (a DataSet, standalone ListBox and ComboBox holders, flags and
' byte counters), builds the designer components in the constructor and releases them on disposal.
Imports ACCOUNT.functions
Imports ACCOUNT.MySqlHelper
Imports ACCOUNT.MyModule
Partial Public Class FrmVELLANO80

    Inherits System.Windows.Forms.Form

    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim MSolM As Double = 1
    Dim LSolM As New System.Windows.Forms.ListBox
    Dim MenuType As Byte = 0   'القائمة النشطة Menu حالة
    Dim DG1_Type As Byte = 0
    Dim Id_Number As New System.Windows.Forms.ListBox
    Dim Width_List As New System.Windows.Forms.ListBox
    Dim Serial_List As New System.Windows.Forms.ListBox
    Dim Caption_List As New System.Windows.Forms.ListBox
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Private ArONoInv As New ComboBox
    Private ArINoInv As New ComboBox
    Private OLCodeInv As New ComboBox
    Private ILCodeInv As New ComboBox

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The disposing check limits this to explicit disposal, and the null check covers a
            ' form without a designer components container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block still runs the base form's disposal if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
