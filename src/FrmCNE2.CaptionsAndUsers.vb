Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form


    Private Sub C_Labels()
        Text = TConstants02(0) & " ..."
        lblColumnsToPrint.Text = TConstants02(1)
        Label1.Text = TConstants02(2) & " : "
        Label4.Text = TConstants02(3) & " : "
        Label2.Text = TConstants02(4) & " : "
        Label22.Text = TConstants01(14) & " : "
        Check0.Text = TConstants02(17)
        List1.Items.Clear()
        ' 44 captions, with List1 index 0 holding TConstants02(26).
        For I As Integer = 26 To 69
            List1.Items.Add(TConstants02(I))
        Next
        CmdNew.Text = LCommand(2)
        CmdDel.Text = LCommand(4)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        Button1.Text = LCommand(38)
    End Sub

    Private Sub Read_Users()
        ' A failing statement stops the read and its error reaches the caller, so empty or
        ' partly filled lists are not passed off as a good result.
        On Error GoTo 0
        Users_List.Items.Clear()
        List_Id.Items.Clear()
        Read_To_DataSet("SELECT * FROM Users", "Users", DS)
        For i As Integer = 0 To DS.Tables("Users").Rows.Count - 1
            ' List_Id and Users_List are filled in step, so index i in one matches index i in the
            ' other. Both must be cleared and added to together.
            List_Id.Items.Add(DS.Tables("Users").Rows(i).Item("Number").ToString)
            Users_List.Items.Add(DS.Tables("Users").Rows(i).Item("UserName").ToString)
        Next
        ' Rows are emptied once copied, so after this the user data lives only in the two lists.
        DS.Clear()
    End Sub

End Class
