''' <summary>
''' Lets the user choose where the history database file lives, saves that path to the
''' ConnectionHistory table in DataBase.Mdb and reconnects with His_GeneralConnection, which the
''' code follows by reading HistoryVer to judge success. On load the box shows the stored path, the
''' fixed name "History" when DatabaseType is 0, or a default Data\History.DAT or History.MDF path
''' when nothing is stored. OK saves the path and stays open with a warning if HistoryVer is False.
''' New asks to confirm, saves the path and, if the connection fails, makes the file: for
''' DatabaseType 1 by compacting the program's History.dat template, otherwise by creating or
''' attaching a database, then retrying until HistoryVer is True or the user cancels.
''' Double-clicking the box offers to pass the path to DropDatabase.
''' </summary>
Public Class FrmNewH

    ''' <summary>
    ''' Returns the characters between the last backslash and the last dot, so "C:\Data\History.MDF"
    ''' gives "History". With no backslash Xx stays 0, Mid raises for position 0 and On Error Resume
    ''' Next skips that one step, so the name starts at the first character; with no dot Xy stays 0
    ''' and the result is empty.
    ''' </summary>
    Private Function Safe_Datafile(ByVal SFile As String) As String
        On Error Resume Next
        Dim I As Integer, Xx As Integer, Xy As Integer
        Safe_Datafile = ""
        For I = Len(SFile) To 1 Step -1
            If Mid(SFile, I, 1) = "\" Then
                Xx = I + 1
                Exit For
            End If
        Next I
        For I = Len(SFile) To 1 Step -1
            If Mid(SFile, I, 1) = "." Then
                Xy = I - 1
                Exit For
            End If
        Next I
        For I = Xx To Xy
            Safe_Datafile = Safe_Datafile & Mid(SFile, I, 1)
        Next I
    End Function

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = TAdditional11(36) & " ..."
        OK_Button.Text = LCommand(37)
        CmdNew.Text = LCommand(70)
        CmdFolder.Text = LCommand(116)

        Cancel_Button.Text = LCommand(9)

        If DatabaseType = 0 Then
            Folder.Text = "History"
            Exit Sub
        End If

        ' Only the first row's HistoryPath is read, whatever else the table holds.
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.CommandText = "SELECT * FROM [ConnectionHistory]"
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        DR.Read()
        Folder.Text = DR("HistoryPath")
        DR.Close()
        OCn.Close()
        ' An empty stored path falls back to a default in the program's Data folder, with the
        ' extension chosen by DatabaseType.
        If DatabaseType = 1 Then
            If Folder.Text = "" Then
                Folder.Text = Application.StartupPath & "\Data\History.DAT"
            End If
        Else
            If Folder.Text = "" Then
                Folder.Text = Application.StartupPath & "\Data\History.MDF"
            End If
        End If


    End Sub
    Private Sub CmdFolder_Click(sender As Object, e As EventArgs) Handles CmdFolder.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath = "" Then Exit Sub
        ' A backslash is added only when missing, so a drive root such as "C:\" does not get a
        ' doubled separator.
        If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
            Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
        Else
            Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
        End If
        If DatabaseType = 1 Then
            Folder.Text = Folder.Text & "History.DAT"
        Else
            Folder.Text = Folder.Text & "History.MDF"
        End If
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim S_File As String, S_Path As String, Nn As Boolean
        If MsgBox(LMessage(8), vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub
        Cursor = Cursors.WaitCursor

        ' Mode 0's fixed name "History" has no folder or extension; the database is then made in
        ' the program's Data folder, the folder FrmNewE offers by default.
        If DatabaseType = 0 And Folder.Text = "History" Then Folder.Text = Application.StartupPath & "\Data\History.MDF"
        S_File = Safe_Datafile(Folder.Text)
        ' Cuts the name and a four-character extension from the end and uppercases the rest:
        ' "C:\Data\History.MDF" has 19 characters, minus 7 for "History" and 4 for ".MDF", leaving
        ' "C:\DATA\".
        S_Path = UCase(Mid(Folder.Text, 1, Len(Folder.Text) - S_File.Length - 4))

        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.Connection = OCn
        If DatabaseType = 0 Then
            ' The UPDATE has no WHERE clause, so every row of ConnectionHistory gets the same
            ' path; single quotes in a typed path are doubled to keep the SQL literal intact.
            Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = 'History'"
        Else
            Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = '" & Replace(Folder.Text, "'", "''") & "'"
        End If
        Cmd.ExecuteNonQuery()
        OCn.Close()
        Application.DoEvents()
        ' HistoryVer, read right after this call, decides whether a database must be made at the
        ' chosen path.
        His_GeneralConnection(False)
        If Not HistoryVer Then
            If DatabaseType = 1 Then
                If Not System.IO.File.Exists(Folder.Text) Then
                    ' The new file is made by compacting the History.dat template beside the
                    ' program into the chosen path; JRO's CompactDatabase needs a destination that
                    ' does not yet exist, hence the File.Exists check.
                    Dim C1 = CreateObject("JRO.JetEngine")
                    C1.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\History.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text)
                    HistoryVer = False
                    ' Keeps retrying until HistoryVer becomes True or the user cancels.
                    Do Until HistoryVer
                        His_GeneralConnection(False)
                        If Not HistoryVer AndAlso MsgBox(LMessage(181), vbExclamation + vbRetryCancel, STitle) = vbCancel Then Exit Do
                    Loop
                End If
            Else
                ' Dir returns an empty string when the file is missing, so a new database is
                ' created and Nn flags it; an existing file is attached instead.
                If Dir(Folder.Text) = "" Then
                    PassGo = CreateDatabase(S_File, S_Path)
                    Nn = True
                Else
                    PassGo = AttachDatabase(S_File, S_Path)
                End If
                If PassGo Then
                    HistoryVer = False
                    Do Until HistoryVer
                        His_GeneralConnection(False)
                        If Not HistoryVer AndAlso MsgBox(LMessage(181), vbExclamation + vbRetryCancel, STitle) = vbCancel Then Exit Do
                    Loop
                    ' Tables are built only for a freshly created file and only once the
                    ' connection has succeeded, so an attached database keeps its own tables.
                    If Nn And HistoryVer Then Create_Tables_History()
                End If
            End If
        End If
        ' Every connection is closed whether or not the database was made, before the form closes.
        GSQLConnection.Close()
        AccessConnection.Close()
        His_GSQLConnection.Close()
        His_AccessConnection.Close()
        Cursor = Cursors.Default
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Any failing step is skipped, but the HistoryVer check below still decides whether the
        ' form closes.
        On Error Resume Next
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.Connection = OCn

        If DatabaseType = 0 Then
            Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = 'History'"
        Else
            Cmd.CommandText = "UPDATE ConnectionHistory SET [HistoryPath] = '" & Replace(Folder.Text, "'", "''") & "'"
        End If

        Cmd.ExecuteNonQuery()
        OCn.Close()

        His_GeneralConnection(False)
        If Not HistoryVer Then
            MsgBox(LMessage(181), vbExclamation + vbOKOnly, STitle)
            Exit Sub
        End If
        Close()
    End Sub

    Private Sub Folder_TextChanged(sender As Object, e As EventArgs) Handles Folder.TextChanged
        ' The New button is disabled only when the box shows "History" and the connection already
        ' works; any other text enables it.
        If Folder.Text = "History" Then
            If Not HistoryVer Then
                CmdNew.Enabled = True
            Else
                CmdNew.Enabled = False
            End If
            Exit Sub
        End If
        CmdNew.Enabled = True
    End Sub

    Private Sub Folder_DoubleClick(sender As Object, e As EventArgs) Handles Folder.DoubleClick
        ' After confirmation the path is passed to DropDatabase, and a warning is shown when it
        ' returns False.
        If MsgBox(LMessage(186), vbCritical + vbYesNo, STitle) = vbNo Then Exit Sub
        If Not DropDatabase(Folder.Text) Then MsgBox(LMessage(187), vbExclamation + vbOKOnly, STitle)
    End Sub
End Class
