' Fills a dialog list with the database names found on a SQL Server through SMO, and closes with
' OK or Cancel. On load, captions come from TAdditional11 and the connection string from
' SrvrConnectionString.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common


Public Class FrmLServer
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Must run before the caption lines, which read entries 9 to 11 of TAdditional11.
            Call Read_TAdditional(11)
            Me.Text = TAdditional11(9)

            Me.OK_Button.Text = TAdditional11(10)
            Me.Cancel_Button.Text = TAdditional11(11)

            Call Read_SrvrConnectionString()

            List1.Items.Clear()
            List1.Sorted = False

            Dim ConnString As String = SrvrConnectionString

            ' Type 2 swaps in a Windows-authenticated connection to the local SQLExpress instance.
            If DatabaseType = 2 Then
                ConnString = "Server=.\SQLExpress;Trusted_Connection=Yes;"
            End If


            Dim sqlconn As New SqlConnection(ConnString)
            Dim conn As New ServerConnection(sqlconn)

            Dim X As New Server(conn)

            For Each db As Database In X.Databases
                List1.Items.Add(db.Name)
            Next

            ' With no databases, Item(0) throws and the catch shows the error.
            List1.Text = CStr(List1.Items.Item(0))
        Catch ex As Exception
            MsgBox(ex.Message, , STitle)
        End Try
    End Sub
End Class
