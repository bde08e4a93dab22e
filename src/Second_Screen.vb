' Drives a two-layout display form: an idle layout that cycles pictures from the user image folder
' on a timer, and a sale layout that shows the current item, the order lines and the amount due.
' SSet_Size switches between the layouts and starts or stops Timer1. Set_Item fills the item,
' picture and list from a sales grid, and Set_Paid turns the same labels into payment and change.
' SSet_Size(0) and Timer1_Tick share Img and EachFileInMydirectory.
Imports System.IO
Public Class Second_Screen
    Private DS As New DataSet
    Dim EachFileInMydirectory() As String
    ''' <summary>
    ''' One-based position of the last picture shown; 0 means none yet, so the next tick shows the
    ''' first file.
    ''' </summary>
    Dim Img As Integer = 0

    Public Sub Set_Item(ByVal Item As String, ByVal Price As String, ByVal DG As DataGridView, ByVal Net As String)
        Dim b As String, C As String
        On Error Resume Next
        Picx0.Visible = False
        Picx1.Visible = True
        ' Single quotes are doubled so an item code containing an apostrophe still forms a valid
        ' SQL literal.
        Read_To_DataSet("Select * From [Stock_A] Where [Code] = '" & Replace(Item, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            UPrice.Text = Price
            SName.Text = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
            Load_Image(Users_ImageFolder & DS.Tables("Stock_A").Rows(0).Item("FileName").ToString)
        Else
            UPrice.Text = Price
            SName.Text = Item
        End If
        ' Emptied after use so the next call starts from an empty table.
        DS.Clear()
        ListView1.Items.Clear()
        SolNet.Text = Users_Currency & " " & Net
        For I As Integer = 0 To DG.RowCount - 1
            ' Grid rows with a blank column 2 are skipped. Column 11 is shown to two decimals
            ' after the currency, so 12.5 becomes "12.50".
            If DG(2, I).Value <> "" Then
                b = DG(3, I).Value
                C = Val(DG(8, I).Value)
                Price = Users_Currency & " " & Format(Val(DG(11, I).Value), "0.00")
                Dim Xitem As ListViewItem = New ListViewItem(b)
                Xitem.SubItems.Add(C)
                Xitem.SubItems.Add(Price)

                ListView1.Items.Add(Xitem)
            End If
        Next
        ListView1.Columns(0).Text = DG.Columns(3).HeaderText
        ListView1.Columns(1).Text = DG.Columns(8).HeaderText
        ListView1.Columns(2).Text = DG.Columns(11).HeaderText
    End Sub
    Public Sub Set_Paid(ByVal Payment As String, ByVal Change As String)
        On Error Resume Next
        Picx0.Visible = True
        Picx1.Visible = False
        ' Zero, negative or non-numeric input shows as 0.00, since Val("abc") returns 0.
        If Val(Payment) > 0 Then SName.Text = Users_Currency & " " & Format(Val(Payment), "0.00") Else SName.Text = Users_Currency & " " & "0.00"
        If Val(Change) > 0 Then UPrice.Text = Users_ChangeText & " " & Users_Currency & " " & Format(Val(Change), "0.00") Else UPrice.Text = Users_ChangeText & " " & Users_Currency & " " & "0.00"
    End Sub

    Public Sub Load_Image(ByVal File As String)
        On Error Resume Next
        Picx1.Image = Nothing
        Picx1.Load(File)
    End Sub
    Public Sub SSet_Size(ByVal SType As Byte)
        On Error Resume Next
        Picx0.Visible = False
        Picx1.Visible = True
        SName.Width = Me.Width - 24
        UPrice.Width = Me.Width - 24
        If SType = 0 Then
            Picx1.Width = Me.Width - 24
            Img = 0
            Picx1.Height = Me.Height - 154 - 48

            ' The file list is read only here, so files added later appear only after SSet_Size(0)
            ' runs again.
            EachFileInMydirectory = Directory.GetFiles(Users_ImageFolder)
            UPrice.Text = Users_Title1
            SName.Text = Users_WelcomeText
            SolNet.Visible = False
            ListView1.Visible = False
            Label14.Visible = False
            Timer1.Enabled = True
        ElseIf SType = 1 Then
            SolNet.Text = "0.00"
            Label14.Text = Users_AmountDueText
            Timer1.Enabled = False
            Label14.Visible = True
            SolNet.Visible = True
            ListView1.Visible = True
            Picx0.Height = Me.Height - 231 - 60
            Picx1.Height = Me.Height - 231 - 60

            ' Both pictures are made square from their height, and the list then starts 24 pixels
            ' to the right of Picx1.
            Picx0.Width = Picx0.Height
            Picx1.Width = Picx1.Height
            SolNet.Width = Picx1.Height
            SolNet.Top = Me.Height - 89
            Label14.Width = Picx1.Height
            Label14.Top = SolNet.Top + 58
            ListView1.Left = Picx1.Width + 24
            ListView1.Width = Me.Width - ListView1.Left - 12
            ListView1.Height = Me.Height - 154 - 48
            ListView1.Columns(0).Width = ListView1.Width - 150
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' The form always opens in the idle layout with the picture timer running.
        SSet_Size(0)
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' The array stays Nothing if Directory.GetFiles in SSet_Size never succeeded, and is empty
        ' if the folder holds no files, so back.jpg is shown instead.
        If EachFileInMydirectory Is Nothing OrElse EachFileInMydirectory.Length = 0 Then
            Picx1.Load(Application.StartupPath & "\back.jpg")
        Else
            ' Img cycles 1 to Length and then wraps, so with 3 files it runs 1, 2, 3, 1, and Img -
            ' 1 is the array index.
            If Img < EachFileInMydirectory.Length Then Img += 1 Else Img = 1
            Timer1.Interval = 10000
            Load_Image(EachFileInMydirectory(Img - 1))
        End If
    End Sub
End Class
