' Keeps the OK button enabled only while all ten required fields hold non-blank text, and writes
' into the local Access database where the history store for the selected database type lives.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO.File
Imports Microsoft.SqlServer.Management.Smo
Partial Public Class FrmNewE
    Inherits System.Windows.Forms.Form

    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SFile.TextChanged, Stock.TextChanged, SYear.TextChanged, PartName.TextChanged, PartCode.TextChanged, LRMoney.TextChanged, LMoney.TextChanged, RMoney.TextChanged, Money.TextChanged
        ' Trim makes whitespace-only entries count as empty, so one blank field disables OK.
        If Trim(SName.Text) = "" Or Trim(SFile.Text) = "" Or Trim(Money.Text) = "" Or Trim(RMoney.Text) = "" Or Trim(LMoney.Text) = "" Or Trim(LRMoney.Text) = "" Or Trim(PartCode.Text) = "" Or Trim(PartName.Text) = "" Or Trim(SYear.Text) = "" Or Trim(Stock.Text) = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' The UPDATE has no WHERE clause, so every ConnectionHistory row receives the same path.
    ''' </summary>
    Private Sub HistoryUpdate()
        On Error GoTo ErrHandler
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.Connection = OCn
        Cmd.CommandType = CommandType.Text
        ' Type 0 stores the bare name; types 1 and 2 prefix Folder.Text, add .DAT or .MDF, and
        ' double apostrophes so the path stays one SQL literal.
        If DatabaseType = 0 Then Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = ('" & "History" & "')"
        If DatabaseType = 1 Then Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = ('" & Microsoft.VisualBasic.Strings.Replace(Folder.Text & "History" & ".DAT", "'", "''") & "')"
        If DatabaseType = 2 Then Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = ('" & Microsoft.VisualBasic.Strings.Replace(Folder.Text & "History" & ".MDF", "'", "''") & "')"
        Cmd.ExecuteNonQuery()
        OCn.Close()
        Exit Sub
' Any failure shows its message, then releases the connection through the helper.
ErrHandler:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_DataBaseAccess(OCn)
    End Sub
End Class
