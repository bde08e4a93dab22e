' Keeps the OK button enabled only while all ten input boxes hold non-blank text, and writes a
' history path chosen by the database type into the local Access database.
Partial Public Class FrmNewA
    Inherits System.Windows.Forms.Form

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SFile.TextChanged, SName.TextChanged, RMoney.TextChanged, Money.TextChanged, LMoney.TextChanged, LRMoney.TextChanged, PartCode.TextChanged, PartName.TextChanged, SYear.TextChanged, Stock.TextChanged
        ' A box holding only spaces counts as empty.
        If Trim(SName.Text) = "" Or Trim(SFile.Text) = "" Or Trim(Money.Text) = "" Or Trim(RMoney.Text) = "" Or Trim(LMoney.Text) = "" Or Trim(LRMoney.Text) = "" Or
           Trim(PartCode.Text) = "" Or Trim(PartName.Text) = "" Or Trim(SYear.Text) = "" Or Trim(Stock.Text) = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub HistoryUpdate()
        On Error GoTo ErrHandler
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.Connection = OCn
        Cmd.CommandType = CommandType.Text
        If DatabaseType = 0 Then
            ' The UPDATE has no WHERE clause, so every ConnectionHistory row gets the same path.
            Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = 'History'"
        ElseIf DatabaseType = 1 Then
            ' Doubling single quotes keeps an apostrophe in the folder name inside the SQL
            ' literal; no separator is added between folder and file name.
            Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = '" & Replace(Folder.Text, "'", "''") & "History.DAT'"
        ElseIf DatabaseType = 2 Then
            Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = '" & Replace(Folder.Text, "'", "''") & "History.MDF'"
        End If
        Cmd.ExecuteNonQuery()
        OCn.Close()
        Exit Sub
' Any error shows its message, then the connection is closed here instead of at the normal exit.
ErrHandler:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_DataBaseAccess(OCn)
    End Sub
End Class
