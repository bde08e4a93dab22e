' Backs up and restores the application database from a small form, either as a plain .BAK file or
' wrapped in a ZIP archive. Both handlers first consult Check_Sync, then reuse FrmMain's shared
' file dialogs, whose filter index picks the plain or zipped path. The zipped path stages the .BAK
' in a folder under the startup directory's BackUp folder, named from GetFileName, and removes
' that folder afterwards. Database_BackUp and Database_Restore return an error flag, where False
' means success, and only success shows a confirmation and closes the form.
Imports System.IO
Imports System.IO.Compression

Public Class FrmImp1
#Region "Form Load"
    ''' <summary>
    ''' The form caption and Label1 share message 198; both handlers set Label1 back to it after an
    ''' operation.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = LMessage(198)
        Label1.Text = LMessage(198)
        CmdBackup.Text = LCommand(6)
        CmdRestore.Text = LCommand(7)
        CmdCancel.Text = LCommand(120)
    End Sub
#End Region
#Region "Form Buttons"
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    Private Sub CmdBackup_Click(sender As Object, e As EventArgs) Handles CmdBackup.Click
        Dim bError As Boolean = False

        ' When Check_Sync(True) returns True, the handler stops before any dialog opens.
        If Check_Sync(True) = True Then Exit Sub
        ' Only the description text depends on DatabaseType, and each branch filters *.BAK, so
        ' FilterIndex 1 is the plain backup and index 2 is the ZIP entry appended below.
        If DatabaseType = 0 Then
            FrmMain.SaveFileDialog1.Filter = "SQL Server Database Backup Files (*.BAK) | *.BAK"
        ElseIf DatabaseType = 1 Then
            FrmMain.SaveFileDialog1.Filter = "Database Access Backup Files (*.BAK) | *.BAK"
        ElseIf DatabaseType = 2 Then
            FrmMain.SaveFileDialog1.Filter = "SQL Server Database Backup Files (*.BAK) | *.BAK"
        End If

        FrmMain.SaveFileDialog1.Filter += "|Compressed (Zipped) | *.ZIP"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = LMessage(199)
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        If FrmMain.SaveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            ' Deleting an existing target first keeps the later File.Move from failing because its
            ' destination already exists.
            If File.Exists(FrmMain.SaveFileDialog1.FileName) Then
                File.Delete(FrmMain.SaveFileDialog1.FileName)
            End If
            Label1.Text = LMessage(199)
            ' Repaints the label before the long backup call blocks the UI thread.
            Me.Update()
            If FrmMain.SaveFileDialog1.FilterIndex = 1 Then
                bError = Database_BackUp(FrmMain.SaveFileDialog1.FileName)
            Else
                Try
                    ' For example, if sDir is "Shop", the backup goes to BackUp\Shop\Shop.BAK and
                    ' is zipped into BackUp\Shop.ZIP before moving to the chosen path.
                    Dim sDir As String = GetFileName(FrmMain.SaveFileDialog1.FileName)
                    If Not Directory.Exists(Application.StartupPath + "\BackUp\" + sDir) Then
                        Directory.CreateDirectory(Application.StartupPath + "\BackUp\" + sDir)
                    End If
                    bError = Database_BackUp(Application.StartupPath + "\BackUp\" + sDir + "\" + sDir + ".BAK")

                    If bError = False Then
                        ' Passing False for includeBaseDirectory puts the .BAK at the archive
                        ' root, which restore relies on when it reads only the top-level files.
                        ' The archive is written beside the staging folder, so it is not packed
                        ' into itself.
                        ZipFile.CreateFromDirectory(Application.StartupPath + "\BackUp\" + sDir, Application.StartupPath + "\BackUp\" + sDir + ".ZIP", CompressionLevel.Optimal, False)
                        File.Delete(Application.StartupPath + "\BackUp\" + sDir + "\" + sDir + ".BAK")
                        ' A non-recursive Directory.Delete needs an empty folder, so the .BAK is
                        ' removed first.
                        Directory.Delete(Application.StartupPath + "\BackUp\" + sDir)
                        File.Move(Application.StartupPath + "\BackUp\" + sDir + ".ZIP", FrmMain.SaveFileDialog1.FileName)
                    End If
                Catch ex As Exception
                    MessageBox.Show(LMessage(13) & vbNewLine & "Exception message :" + vbNewLine + vbTab + ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bError = True
                End Try
            End If
            Me.Cursor = Cursors.Default
            Label1.Text = LMessage(198)
            ' On failure the form stays open, so the user can try again.
            If bError = False Then
                MessageBox.Show(LMessage(9), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        End If
    End Sub

    Private Sub CmdRestore_Click(sender As Object, e As EventArgs) Handles CmdRestore.Click
        Dim bError As Boolean = False

        If Check_Sync(True) = True Then Exit Sub
        If DatabaseType = 0 Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Database Backup Files (*.BAK) | *.BAK"
        ElseIf DatabaseType = 1 Then
            FrmMain.OpenFileDialog1.Filter = "Database Access Backup Files (*.BAK) | *.BAK"
        ElseIf DatabaseType = 2 Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Database Backup Files (*.BAK) | *.BAK"
        End If
        FrmMain.OpenFileDialog1.Filter += "|Compressed (Zipped) | *.ZIP"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(200)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        If FrmMain.OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Label1.Text = LMessage(200)
            Me.Update()
            If FrmMain.OpenFileDialog1.FilterIndex = 1 Then
                bError = Database_Restore(FrmMain.OpenFileDialog1.FileName)
            Else
                Try
                    Dim sDir As String = GetFileName(FrmMain.OpenFileDialog1.FileName)
                    If Not Directory.Exists(Application.StartupPath + "\BackUp\" + sDir) Then
                        Directory.CreateDirectory(Application.StartupPath + "\BackUp\" + sDir)
                    End If
                    sDir = Application.StartupPath + "\BackUp\" + sDir
                    ' Extracts the chosen archive into the staging folder, which holds the .BAK
                    ' that backup created.
                    ZipFile.ExtractToDirectory(FrmMain.OpenFileDialog1.FileName, sDir)
                    ' Only the first file enumerated is restored; Exit For stops after that one
                    ' call.
                    For Each sFile As String In Directory.EnumerateFiles(sDir)
                        bError = Database_Restore(sFile)
                        Exit For
                    Next
                    ' Clears every extracted file so that the non-recursive Directory.Delete can
                    ' remove the folder.
                    For Each sFile As String In Directory.EnumerateFiles(sDir)
                        File.Delete(sFile)
                    Next
                    Directory.Delete(sDir)
                Catch ex As Exception
                    ' The Try block's sDir is out of scope here, so the path is rebuilt, and any
                    ' partly extracted staging folder is removed before message 14 is shown.
                    Dim sDir As String = GetFileName(FrmMain.OpenFileDialog1.FileName)
                    If Directory.Exists(Application.StartupPath + "\BackUp\" + sDir) Then
                        sDir = Application.StartupPath + "\BackUp\" + sDir
                        For Each sFile As String In Directory.EnumerateFiles(sDir)
                            File.Delete(sFile)
                        Next
                        Directory.Delete(sDir)
                    End If
                    MessageBox.Show(LMessage(14) & vbNewLine & "Exception message :" + vbNewLine + vbTab + ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bError = True
                End Try
            End If
            Me.Cursor = Cursors.Default
            Label1.Text = LMessage(198)
            If bError = False Then
                MessageBox.Show(LMessage(10), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        End If
    End Sub
#End Region
End Class
