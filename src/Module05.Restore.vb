' Restores the application database from a backup file and makes the daily zipped backup copies.
' For an Access data file, the backup is compacted into a temporary file that replaces the data
' file. For SQL Server, a first query reads the backup's logical file names and the current
' database's physical file paths, and a second one restores onto those paths. Both restore paths
' close the open application connection first and reopen it through GeneralConnection at the end.
' The backup routine builds one ZIP per day, copies it to the user folder and the flash drive, and
' deletes copies older than fifteen days.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices

Imports ACCOUNT.themes
Imports System.Security.Cryptography
Imports System.Text
Imports System.Security
Imports System.IO.Compression

Partial Module Module05

    ''' <summary>
    ''' Returns True on failure and False on success. SS is the backup file path, and DataName names
    ''' the database being replaced.
    ''' </summary>
    Public Function Database_Restore(ByVal SS As String) As Boolean
        Dim LB As Boolean
        Dim GCC As New SqlClient.SqlConnection
        LB = False
        Try
            ' DatabaseType 1 takes the Access path. Any other value goes through SQL Server,
            ' either a configured server or the local SQLExpress instance.
            If DatabaseType = 1 Then
                Dim OBJ As Object
                OBJ = CreateObject("JRO.JetEngine")
                ' The data file is closed here so that it can be deleted and replaced below.
                AccessConnection.Close()
                ' CompactDatabase fails if the destination already exists, so the backup is
                ' compacted to a temporary file first. The current file is replaced only after that
                ' succeeds, and the compacted backup becomes the new data file.
                Dim TMP As String = DataName & ".tmp"
                If IO.File.Exists(TMP) Then IO.File.Delete(TMP)
                OBJ.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SS, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & TMP)
                If IO.File.Exists(DataName) Then
                    IO.File.Delete(DataName)
                End If
                IO.File.Move(TMP, DataName)
            Else
                Dim COM As SqlClient.SqlCommand
                Dim BS As String
                ' BS is used as the database name and as the expected ending of its .mdf and
                ' _Log.ldf file names.
                BS = Safe_Datafile(DataName)
                ' Closing the application connection and clearing the pools leaves no pooled
                ' session holding the database open while it is restored.
                GSQLConnection.Close()
                SqlConnection.ClearAllPools()
                If DatabaseType = 0 Then
                    GCC = New SqlClient.SqlConnection(SrvrConnectionString & "Initial Catalog=Master;")
                Else
                    GCC = New SqlClient.SqlConnection("Server=.\SQLExpress;Database=Master;Trusted_Connection=Yes;")
                End If
                ' Every later script runs on this same command, so @BackupPath is added once and
                ' reused by the file-list query and by the RESTORE.
                GCC.Open() : COM = New SqlClient.SqlCommand("USE Master", GCC)
                COM.Parameters.AddWithValue("@BackupPath", SS)
                Dim TL1, TL2, TL3, TL4 As String
                Try
                    ' RESTORE FILELISTONLY can only be inserted through dynamic EXEC, so single
                    ' quotes in the path are doubled first. sys.master_files supplies the current
                    ' physical paths, so the restore writes over the existing files wherever they
                    ' live.
                    COM.CommandText = "USE Master
                        DECLARE @Table TABLE (
                        LogicalName varchar(128),
                        [PhysicalName] varchar(128), 
                        [Type] varchar, 
                        [FileGroupName] varchar(128), 
                        [Size] varchar(128),
                        [MaxSize] varchar(128), 
                        [FileId] varchar(128), 
                        [CreateLSN] varchar(128), 
                        [DropLSN] varchar(128), 
                        [UniqueId] varchar(128), 
                        [ReadOnlyLSN] varchar(128), 
                        [ReadWriteLSN] varchar(128),
                        [BackupSizeInBytes] varchar(128), 
                        [SourceBlockSize] varchar(128), 
                        [FileGroupId] varchar(128), 
                        [LogGroupGUID] varchar(128), 
                        [DifferentialBaseLSN] varchar(128), 
                        [DifferentialBaseGUID] varchar(128), 
                        [IsReadOnly] varchar(128), 
                        [IsPresent] varchar(128), 
                        [TDEThumbprint] varchar(128),
                        [SnapshotUrl] varchar(128))
                        DECLARE @Path varchar(1000) = REPLACE(@BackupPath, '''', '''''')
                        DECLARE @LogicalNameData varchar(128)
                        DECLARE @LogicalNameLog varchar(128)
                        DECLARE @LogicalDatabasePath varchar(128)
                        DECLARE @LogicalDatabaseLogPath varchar(128)
                        INSERT INTO @table EXEC('RESTORE FILELISTONLY FROM DISK = ''' + @Path + '''')
                        SET @LogicalNameData = (SELECT LogicalName FROM @Table WHERE Type = 'D')
                        SET @LogicalNameLog = (SELECT LogicalName FROM @Table WHERE Type = 'L')
                        SET @LogicalDatabasePath = (SELECT physical_name FROM sys.master_files where database_id = DB_ID(N'" & BS & "') And physical_name like '%" & BS & ".mdf')
                        SET @LogicalDatabaseLogPath = (SELECT physical_name FROM sys.master_files where database_id = DB_ID(N'" & BS & "') And physical_name like '%" & BS & "_Log.ldf')
                        SELECT @LogicalNameData, @LogicalNameLog, @LogicalDatabasePath, @LogicalDatabaseLogPath"
                    ' The script returns a single row of four values: backup data name, backup log
                    ' name, current data path and current log path.
                    GDR = COM.ExecuteReader() : GDR.Read()
                Catch ex As Exception
                    Try
                        GDR.Close()
                        ' The retry runs the same script without the SnapshotUrl column. INSERT
                        ' ... EXEC fails when RESTORE FILELISTONLY returns a different number of
                        ' columns than the table variable holds.
                        COM.CommandText = "USE Master
                            DECLARE @Table TABLE (
                            LogicalName varchar(128),
                            [PhysicalName] varchar(128), 
                            [Type] varchar, 
                            [FileGroupName] varchar(128), 
                            [Size] varchar(128),
                            [MaxSize] varchar(128), 
                            [FileId] varchar(128), 
                            [CreateLSN] varchar(128), 
                            [DropLSN] varchar(128), 
                            [UniqueId] varchar(128), 
                            [ReadOnlyLSN] varchar(128), 
                            [ReadWriteLSN] varchar(128),
                            [BackupSizeInBytes] varchar(128), 
                            [SourceBlockSize] varchar(128), 
                            [FileGroupId] varchar(128), 
                            [LogGroupGUID] varchar(128), 
                            [DifferentialBaseLSN] varchar(128), 
                            [DifferentialBaseGUID] varchar(128), 
                            [IsReadOnly] varchar(128), 
                            [IsPresent] varchar(128), 
                            [TDEThumbprint] varchar(128))
                            DECLARE @Path varchar(1000) = REPLACE(@BackupPath, '''', '''''')
                            DECLARE @LogicalNameData varchar(128)
                            DECLARE @LogicalNameLog varchar(128)
                            DECLARE @LogicalDatabasePath varchar(128)
                            DECLARE @LogicalDatabaseLogPath varchar(128)
                            INSERT INTO @table EXEC('RESTORE FILELISTONLY FROM DISK = ''' + @Path + '''')
                            SET @LogicalNameData = (SELECT LogicalName FROM @Table WHERE Type = 'D')
                            SET @LogicalNameLog = (SELECT LogicalName FROM @Table WHERE Type = 'L')
                            SET @LogicalDatabasePath = (SELECT physical_name FROM sys.master_files where database_id = DB_ID(N'" & BS & "') And physical_name like '%" & BS & ".mdf')
                            SET @LogicalDatabaseLogPath = (SELECT physical_name FROM sys.master_files where database_id = DB_ID(N'" & BS & "') And physical_name like '%" & BS & "_Log.ldf')
                            SELECT @LogicalNameData, @LogicalNameLog, @LogicalDatabasePath, @LogicalDatabaseLogPath"
                        GDR = COM.ExecuteReader() : GDR.Read()
                    Catch ex2 As Exception
                        ' If both attempts fail, the error is shown and the code jumps to ERR1,
                        ' skipping the restore but still reopening the connection.
                        MessageBox.Show(LMessage(14) & vbNewLine & "Exception message :" & vbNewLine & vbTab & ex2.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        LB = True
                        GDR.Close() : GCC.Close() : GoTo ERR1
                    End Try
                End Try
                ' GetString throws on a NULL value, for example when no file matches the expected
                ' .mdf name. That exception lands in the outer Catch, which reports the failure.
                TL1 = GDR.GetString(0) : TL2 = GDR.GetString(1) : TL3 = GDR.GetString(2) : TL4 = GDR.GetString(3)
                GDR.Close()
                COM.Parameters.AddWithValue("@MoveDataName", TL1)
                COM.Parameters.AddWithValue("@MoveLogName", TL2)
                COM.Parameters.AddWithValue("@MoveDataFile", TL3)
                COM.Parameters.AddWithValue("@MoveLogFile", TL4)
                ' If the backup's logical data name already equals BS, no rename is needed.
                ' Otherwise the logical files are renamed to BS and BS_Log after the restore. For
                ' example, a backup with logical name Shop restored into Acc gets MODIFY FILE
                ' (NAME = [Shop], NEWNAME = Acc).
                If TL1 = BS Then
                    COM.CommandText = "USE Master
                        ALTER DATABASE " & BS & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE
                        RESTORE DATABASE " & BS & " FROM DISK = @BackupPath
                        WITH MOVE @MoveDataName TO @MoveDataFile,
                        MOVE @MoveLogName TO @MoveLogFile, 
                        REPLACE, STATS = 10
                        ALTER DATABASE " & BS & " SET Multi_User"
                Else
                    COM.CommandText = "USE Master
                        ALTER DATABASE " & BS & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE
                        RESTORE DATABASE " & BS & " FROM DISK = @BackupPath
                        WITH MOVE @MoveDataName TO @MoveDataFile,
                        MOVE @MoveLogName TO @MoveLogFile, 
                        REPLACE, STATS = 10
                        ALTER DATABASE " & BS & " MODIFY FILE (NAME = " & Quote_Identifier(TL1) & ", NEWNAME = " & BS & ")
                        ALTER DATABASE " & BS & " MODIFY FILE (NAME = " & Quote_Identifier(TL2) & ", NEWNAME = " & BS & "_Log)
                        ALTER DATABASE " & BS & " SET Multi_User"
                End If
                ' A CommandTimeout of zero means no time limit, since restoring a large backup can
                ' run for a long time.
                COM.CommandTimeout = 0 : COM.ExecuteNonQuery()
                GCC.Close()
            End If
        Catch ex As Exception
            ' GDR exists only on the SQL path, and it may still be Nothing if the failure came
            ' before the first query.
            If DatabaseType <> 1 AndAlso GDR IsNot Nothing Then GDR.Close()
            GCC.Close()
            MessageBox.Show(LMessage(14) & vbNewLine & "Exception message :" & vbNewLine & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            LB = True
        End Try

' Reached on success, on any caught failure, and from the GoTo in the retry handler, so the
' application connection is always reopened.
ERR1:
        GeneralConnection(DataName, False)
        Database_Restore = LB
    End Function

    ''' <summary>
    ''' Wraps a name in brackets and doubles any closing bracket, so a]b becomes [a]]b].
    ''' </summary>
    Private Function Quote_Identifier(ByVal S As String) As String
        Return "[" & S.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' On Error Resume Next makes a failing step fall through to the next one. For example, if
    ''' Database_BackUp fails, no .BAK exists and no ZIP is built.
    ''' </summary>
    Public Sub Backup_Dealy()
        On Error Resume Next
        If Users_Check(2) = False Then Exit Sub
        Dim BK As DateTime, BK1, BK2, BK3, BK4 As String
        ' BK is the cutoff: copies dated before fifteen days ago are deleted further down.
        BK = DateAdd("D", -15, Now.Date)
        FrmMain.Cursor = Cursors.WaitCursor
        BK2 = Safe_Datafile(DataName)
        ' BK1 has the form name_yyyyMMdd, so each day gets one archive name and the digits sort in
        ' date order.
        BK1 = BK2 & "_" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")

        ' Once today's ZIP exists, later calls on the same day skip the backup and go straight to
        ' copying and pruning.
        If System.IO.File.Exists(Application.StartupPath & "\BackUp" & "\" & BK1 & ".ZIP") = False Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\BackUp" & "\" & BK1)
            Database_BackUp(Application.StartupPath & "\BackUp" & "\" & BK1 & "\" & BK1 & ".BAK")
            If System.IO.File.Exists(Application.StartupPath & "\BackUp" & "\" & BK1 & "\" & BK1 & ".BAK") Then
                ZipFile.CreateFromDirectory(Application.StartupPath & "\BackUp" & "\" & BK1, Application.StartupPath & "\BackUp" & "\" & BK1 & ".ZIP", CompressionLevel.Optimal, False)
            End If
            ' The .BAK must be deleted first, because Directory.Delete without the recursive flag
            ' only removes an empty folder.
            IO.File.Delete(Application.StartupPath & "\BackUp" & "\" & BK1 & "\" & BK1 & ".BAK")
            IO.Directory.Delete(Application.StartupPath & "\BackUp" & "\" & BK1)
        End If
        ' Nothing is copied and no older copy is removed unless today's archive exists.
        If System.IO.File.Exists(Application.StartupPath & "\BackUp" & "\" & BK1 & ".ZIP") = False Then
            FrmMain.Cursor = Cursors.Default
            Exit Sub
        End If
        '-------------------------------------------------------------[Users_BackUp]
        If Users_BackUp <> "" Then
            ' Users_BackUp is joined to the file name without a separator, so it is expected to
            ' end with one.
            If System.IO.File.Exists(Users_BackUp & BK1 & ".ZIP") = False Then
                System.IO.File.Copy(Application.StartupPath & "\BackUp" & "\" & BK1 & ".ZIP", Users_BackUp & BK1 & ".ZIP")
            End If
            For Each O As String In System.IO.Directory.EnumerateFiles(Users_BackUp)
                ' Only files starting with the database name are considered. BK3 takes the eight
                ' characters after the underscore: for a name of length 3, that is characters 5 to
                ' 12.
                If Mid(GetFileName(O), 1, Len(BK2)) = BK2 Then
                    BK3 = Mid(GetFileName(O), Len(BK2) + 2, 8)
                    BK4 = Format(BK.Year, "0000") & Format(BK.Month, "00") & Format(BK.Day, "00")
                    ' Both values are yyyyMMdd strings, so a plain string comparison orders them
                    ' by date.
                    If BK3 < BK4 Then System.IO.File.Delete(O)
                End If
            Next
        End If
        '-------------------------------------------------------------[Flash]
        If Flash_Driver = "" Then Call Get_Flash_Serial(False)
        If Flash_Driver <> "" Then
            If System.IO.File.Exists(Flash_Driver & "\" & BK1 & ".ZIP") = False Then
                ' The copy to the flash drive needs the user's consent, but old copies there are
                ' pruned whether or not they agree.
                If MsgBox(LMessage(15), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
                    System.IO.File.Copy(Application.StartupPath & "\BackUp" & "\" & BK1 & ".ZIP", Flash_Driver & "\" & BK1 & ".ZIP")
                End If
            End If
            For Each O As String In System.IO.Directory.EnumerateFiles(Flash_Driver & "\")
                If Mid(GetFileName(O), 1, Len(BK2)) = BK2 Then
                    BK3 = Mid(GetFileName(O), Len(BK2) + 2, 8)
                    BK4 = Format(BK.Year, "0000") & Format(BK.Month, "00") & Format(BK.Day, "00")
                    If BK3 < BK4 Then System.IO.File.Delete(O)
                End If
            Next
        End If
        ' The cursor is reset here and at the early exit above. Under Resume Next, a failing step
        ' still reaches this line.
        FrmMain.Cursor = Cursors.Default
    End Sub

End Module
