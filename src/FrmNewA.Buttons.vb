' Handles the buttons and list selections of the FrmNewA form. Picking an entry in Money or LMoney
' lines up that entry's parallel lists and shows two of their values. The folder and file buttons
' borrow FrmMain's dialogs to fill Folder and SFile, and Cancel empties DataName before closing.
Partial Public Class FrmNewA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Money, LRM, LPM and LSO are kept as parallel lists, one entry per index, so the chosen index
    ''' is copied to all three. On Error Resume Next skips any list too short for that index.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Money.SelectedIndexChanged
        On Error Resume Next
        If Money.Text <> "" Then
            LRM.SelectedIndex = Money.SelectedIndex
            LPM.SelectedIndex = Money.SelectedIndex
            LSO.SelectedIndex = Money.SelectedIndex
            RMoney.Text = LRM.Text
            PMoney.Text = LPM.Text
        Else
            RMoney.Text = ""
            PMoney.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the Money handler for the L-prefixed set of parallel lists.
    ''' </summary>
    Private Sub LMoney_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LMoney.SelectedIndexChanged
        On Error Resume Next
        If LMoney.Text <> "" Then
            LLRM.SelectedIndex = LMoney.SelectedIndex
            LLPM.SelectedIndex = LMoney.SelectedIndex
            LLSO.SelectedIndex = LMoney.SelectedIndex
            LRMoney.Text = LLRM.Text
            LPMoney.Text = LLPM.Text
        Else
            LRMoney.Text = ""
            LPMoney.Text = ""
        End If
    End Sub

    Private Sub CmdFolder_Click(sender As System.Object, e As System.EventArgs) Handles CmdFolder.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' Adds a trailing backslash only when missing, so C:\Data becomes C:\Data\ while a
            ' root such as D:\ is kept unchanged.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub
    Private Sub CmdEdit_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        ' Any DatabaseType other than 0, 1 or 2 leaves the dialog's previous filter in place.
        If DatabaseType = 0 Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Files (*.MDF) | *.MDF"
        ElseIf DatabaseType = 1 Then
            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
        ElseIf DatabaseType = 2 Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Express Files (*.MDF) | *.MDF"
        End If
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            ' Drops the last four characters as the extension, so Shop.mdf gives SHOP.
            SFile.Text = UCase(Mid(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
            ' Folder is the full path minus the file name, so C:\App\Data\Shop.mdf gives
            ' C:\APP\DATA\ with its trailing backslash.
            Folder.Text = UCase(Mid(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
        End If
    End Sub
    Private Sub CmdEdit1_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit1.Click
        ' SFile changes only when FrmLServer closes with OK.
        If FrmLServer.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then SFile.Text = UCase(FrmLServer.List1.Text)
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        DataName = ""
        Close()
    End Sub
End Class
