' Declares the form's shared state (a dataset, an identifier string, a multiplier defaulting to 1,
' byte type codes, change flags, and list and combo controls created in code) plus its
' constructor.
Partial Public Class FrmSNA80
    Dim DS As New DataSet
    Dim UUID As String = ""
    Dim MSolM As Double = 1
    Dim LSolM As New ListBox
    Dim MenuType As Byte = 0
    Dim DG1_Type As Byte = 0
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    Dim IsChanged As Boolean = False
    Dim bDoNotEdit As Boolean = False
    Dim ArONoInv As New ComboBox
    Dim ArINoInv As New ComboBox
    Dim OLCodeInv As New ComboBox
    Dim ILCodeInv As New ComboBox

    ''' <summary>
    ''' Calls InitializeComponent so that the designer-defined controls exist once construction
    ''' finishes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
