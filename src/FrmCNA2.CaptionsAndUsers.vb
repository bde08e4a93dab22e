Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        Me.Text = TConstants02(0) & " ..."
        Me.lblColumnsToPrint.Text = TConstants02(1)
        Me.Label1.Text = TConstants02(2) & " : "
        Me.Label4.Text = TConstants02(3) & " : "
        Me.Label2.Text = TConstants02(4) & " : "
        Me.Label22.Text = TConstants01(14) & " : "
        Me.Check0.Text = TConstants02(17)

        Me.List1.Items.Clear()
        ' Indexes 26 through 69 give 44 rights, so List1 position N shows TConstants02(N + 26).
        For I As Int32 = 26 To 69
            Me.List1.Items.Add(TConstants02(I))
        Next

        Me.CmdNew.Text = LCommand(2)
        Me.CmdDel.Text = LCommand(4)
        Me.CmdSave.Text = LCommand(3)
        Me.CmdExit.Text = LCommand(1)

        Me.Button1.Text = LCommand(38)

    End Sub
    Private Sub Read_Users()
        ' A failing statement stops the read and its error reaches the caller, so empty or
        ' partly filled lists are not passed off as a good result.
        On Error GoTo 0
        Users_List.Items.Clear()
        List_Id.Items.Clear()
        Read_To_DataSet("SELECT * FROM Users", "Users", DS)
        ' With no rows, Count is -1 and the loop does not run.
        Dim Count As Int32 = DS.Tables("Users").Rows.Count - 1
        For I As Int32 = 0 To Count
            ' List_Id and Users_List are filled in step, so the same index pairs a user's Number
            ' with its UserName.
            List_Id.Items.Add(DS.Tables("Users").Rows(I)("Number").ToString)
            Users_List.Items.Add(DS.Tables("Users").Rows(I)("UserName").ToString)
        Next
        DS.Clear()
    End Sub
End Class
