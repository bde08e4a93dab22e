' Exchanges change-history records between installations listed in PartList, through shared
' folders and FTP. Synchroniztion drives both directions. Export copies the unsent rows of each
' history table into a copy of Temp.Mdb, zips it, drops it in every other part's folder and logs
' it in List. Import pulls packages in with Import_Files, checks each package's serial against
' List, and replays its History rows through ProcessingData. ProcessingData runs the stored SQL,
' records rows locally with Add_To_History and adjusts balances through the Add and Remove
' helpers. The helpers share the module DataSet DS and the recordset TDataRc, whose cursor
' position passes between them.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.IO.Compression
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Module Synchronize
    ''' <summary>
    ''' Shared by every query helper. Each helper fills a named table, and several end with
    ''' DS.Clear(), which empties all tables at once. A caller must therefore not hold rows in DS
    ''' across a call to a helper that clears it. Export_To_File clears only its List table, because
    ''' its caller's History table must survive the call.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' The data name in effect when the run started. ProcessingData switches DataName to each
    ''' database that a history block names, then restores it from here.
    ''' </summary>
    Dim tDataName As String = ""
    ''' <summary>
    ''' Raised by ProcessingData when a block of kind 38 to 99, other than 41, closes without
    ''' balance work. Synchroniztion then shows one information message at the end of the pass.
    ''' </summary>
    Dim ReStr As Boolean = False
    ''' <summary>
    ''' CodeInv of the block header being replayed. Check_Command uses it to pick the table to
    ''' check, and ProcessingData uses it to choose which balances to rebuild.
    ''' </summary>
    Dim HCodeInv As Integer
    Dim SolRet As Double
    ''' <summary>
    ''' NoInv is filled from the NoInv column of ACC_D or Stock_F by AddAccountsBalance and
    ''' AddItermsBalance, and is passed to the gather calls in UpDate_Stock_AB. NumInv is filled the
    ''' same way, from NumRec or NumInv.
    ''' </summary>
    Dim NoInv As String
    Dim NumInv As String
    ''' <summary>
    ''' ADODB recordset reused for every Jet package: first on its Save table, then on its History
    ''' table. ProcessingData walks it, and Add_To_History, Check_Command and the Remove helpers
    ''' read the row under the cursor. None of them may leave the cursor moved; Check_Command moves
    ''' forward and back again.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    Dim Send As Boolean
    ''' <summary>
    ''' RMoney10 receives the ACC_D row's Send column, not a money value, and UpDate_ACC_AB posts
    ''' account balances only when it is true. CodeInv is the Stock_F CodeInv and InvCode the ACC_D
    ''' Code of the document being processed.
    ''' </summary>
    Dim RMoney10 As Boolean, CodeInv As Integer, InvCode As Integer
    ''' <summary>
    ''' Row buffers filled by Read_To_Memory. Slot n holds a fixed column (for ACC_E: 2 Money, 4
    ''' SolM, 6 Code, 8 Maden, 9 Daen, 17 NCustomer, 18 CCode, 20 Date). Slot 0 is never written, so
    ''' each array is sized to its last slot.
    ''' </summary>
    Dim ACC_D(18), ACC_E(20), Stock_F(37), Stock_G(23) As Object
    ''' <summary>
    ''' Key values of the current history row. Check_Command passes them to Add_Empty_Rec. It also
    ''' uses an empty MasterKey2 or a non-empty MasterKey1 to decide whether kind 7 or kind 31 is
    ''' checked at all.
    ''' </summary>
    Dim MasterKey1 As String, MasterKey2 As String
    ''' <summary>
    ''' Filled from index 1, in HistoryCode order, from this part's Reference rows. Export_To_File
    ''' and ProcessingData index it by a block's CodeInv: CodeInv 103 reads entry 5, and any other
    ''' value of 100 or more counts as disabled.
    ''' </summary>
    Dim Reference(42) As References
    Dim RealRefID As Integer
    ''' <summary>
    ''' FileName is the name of the latest export (first the .dat, then the .zip), and
    ''' Close_Exception deletes Export\FileName on failure. Folder is read from the registry and is
    ''' the incoming folder that Import_Files scans.
    ''' </summary>
    Dim FileName As String, Folder As String
    ''' <summary>
    ''' Save_File_In_Temp is raised by ProcessingData when an Access target cannot take a block
    ''' meant for another database; the package is then kept as incomplete instead of deleted.
    ''' ServerNum is the stored export mark. HistoryNumber is the Number of the last row exported in
    ''' this run.
    ''' </summary>
    Dim Save_File_In_Temp As Boolean = False, ServerNum As Integer, HistoryNumber As Integer
    ''' <summary>
    ''' Buffer for the 18 parts of a Zatca record. Slot 0 takes the UUID and slot n takes the
    ''' SCommand of detail row SerialNo n. Row 17 completes the record, which is then passed to
    ''' Insert_To_Stock_H and reset.
    ''' </summary>
    Dim Values() As String = {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""}
    ''' <summary>
    ''' Returns True only when the SQL Server instance has a database of this name that also
    ''' contains a Constants table; otherwise the result stays False. On Error Resume Next keeps a
    ''' failing query from raising.
    ''' </summary>
    Private Function Check_Database(tData As String) As Boolean
        On Error Resume Next
        Read_To_DataSet("SELECT [Name] From Master.sys.databases Where [Name] = '" & tData & "'", "Databases", DS)
        If DS.Tables("Databases").Rows.Count > 0 Then
            Read_To_DataSet("SELECT TABLE_NAME FROM " & tData & ".INFORMATION_SCHEMA.TABLES Where TABLE_NAME = 'Constants'", "Databases", DS)
            If DS.Tables("Databases").Rows.Count > 0 Then Check_Database = True
        End If
        ' Emptied so the next check does not see these rows.
        DS.Tables("Databases").Clear()
    End Function
    ''' <summary>
    ''' Copies the history row under TDataRc into the local HistoryTable, only when ServerSycVer is
    ''' set. The row is stored with IsExport 'X', which the export query excludes, so replayed
    ''' changes are not sent back out. Column 0 is left for the database to fill. The Do loop body
    ''' runs once: success reaches Exit Do, and an error is rethrown to ProcessingData's handler.
    ''' </summary>
    Private Sub Add_To_History()
        If ServerSycVer Then
            Do
                Try
                    Dim nRow As DataRow, His_GSQLDA As New SqlClient.SqlDataAdapter, His_AccessDA As New OleDb.OleDbDataAdapter
                    If DatabaseType = 1 Then
                        ' Selecting on Number = 0 loads the table's columns into DS for NewRow. It
                        ' also gives the command builder the SELECT from which it derives the
                        ' INSERT that Update runs.
                        His_AccessDA = New OleDb.OleDbDataAdapter("Select * From " & HistoryTable & " Where [Number] = 0", His_AccessConnection)
                        His_AccessDA.SelectCommand.CommandTimeout = 1000
                        His_AccessDA.Fill(DS, HistoryTable)
                    Else
                        His_GSQLDA = New SqlClient.SqlDataAdapter("Select * From " & HistoryTable & " Where [Number] = 0", His_GSQLConnection)
                        His_GSQLDA.SelectCommand.CommandTimeout = 1000
                        His_GSQLDA.Fill(DS, HistoryTable)
                    End If
                    nRow = DS.Tables(HistoryTable).NewRow
                    nRow.Item(1) = "X"
                    nRow.Item(2) = TDataRc.Fields("SerialNo").Value
                    nRow.Item(3) = TDataRc.Fields("TableName").Value
                    nRow.Item(4) = TDataRc.Fields("PartName").Value
                    nRow.Item(5) = TDataRc.Fields("UserName").Value
                    nRow.Item(6) = TDataRc.Fields("LastDate").Value
                    nRow.Item(7) = TDataRc.Fields("LastTime").Value
                    nRow.Item(8) = TDataRc.Fields("MasterKey1").Value
                    nRow.Item(9) = TDataRc.Fields("MasterKey2").Value
                    nRow.Item(10) = TDataRc.Fields("CodeInv").Value
                    nRow.Item(11) = TDataRc.Fields("Send").Value
                    nRow.Item(12) = TDataRc.Fields("SCommand").Value
                    nRow.Item(13) = TDataRc.Fields("CommandType").Value
                    nRow.Item(14) = TDataRc.Fields("UUID").Value
                    DS.Tables(HistoryTable).Rows.Add(nRow)
                    If DatabaseType = 1 Then
                        Dim Cmd As New OleDb.OleDbCommandBuilder(His_AccessDA)
                        His_AccessDA.Update(DS, HistoryTable)
                        ' Clears every table in DS, including HistoryTable, so the next call
                        ' reloads the schema.
                        DS.Clear()
                    Else
                        Dim Cmd As New SqlClient.SqlCommandBuilder(His_GSQLDA)
                        His_GSQLDA.Update(DS, HistoryTable)
                        DS.Clear()
                    End If
                Catch ex As Exception
                    Application.DoEvents()
                    Throw
                End Try
                Exit Do
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Runs one synchronization pass and returns True on success. It returns False when the part
    ''' has neither Export nor Import enabled, or when any stage fails; in that case Close_Exception
    ''' has already reset the cursor, closed the connections and, if WithMassage is set, shown the
    ''' error. The stages run in order: read settings from DataBase.Mdb, export, FTP upload, import
    ''' from the shared folder, FTP download.
    ''' </summary>
    Public Function Synchroniztion(WithMassage As Boolean) As Boolean
        frmMain.Cursor = Cursors.WaitCursor
        ReStr = False
        tDataName = DataName
        Dim FtpResult As String, ServerExport As Boolean, ServerImport As Boolean
        ' Opens the local settings database that Cmd queries below. OCn stays open for
        ' Export_To_File and the import stage, and is closed at the end or by Close_Exception.
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        'Start of Main Connection Part #####################################################################################################
        Cmd.CommandText = "SELECT * FROM ConnectionHistory"
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        DR.Read()
        ' ServerNum is the Number of the last history row already exported from the current
        ' history table, and it seeds HistoryNumber.
        ServerNum = Val(DR("ServerNum"))
        DR.Close()
        Cmd.CommandText = "SELECT * FROM ConnectionExport"
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        DR.Read()
        ' ServerName holds '|'-separated flags. A token equal to 1 later switches on a Checks slot
        ' for the FTP export.
        Dim ServerNameE() As String = DR("ServerName").Split("|")
        Dim IpAddressE As String = DR("ServerIPAddress")
        Dim UserPasswordE As String = DR("UserPassword")
        Dim UserNameE As String = DR("UserName")
        DR.Close()
        Cmd.CommandText = "SELECT * FROM ConnectionImport"
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        DR.Read()
        Dim ServerNameI() As String = DR("ServerName").Split("|")
        Dim IpAddressI As String = DR("ServerIPAddress")
        Dim UserPasswordI As String = DR("UserPassword")
        Dim UserNameI As String = DR("UserName")
        DR.Close()
        ' This installation's own part row gives the Id used to load its Reference rows. It also
        ' gives the Export and Import switches that gate the two halves of the pass.
        Cmd.CommandText = "SELECT * FROM PartList Where PartCode = '" & Syc_PartCode & "'"
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        DR.Read()
        Dim Syc_PartID As Integer = DR("Id")
        ServerExport = DR("Export")
        ServerImport = DR("Import")
        DR.Close()
        ' Reference(n) becomes this part's n-th Reference row by HistoryCode. The counter starts
        ' at 1, so index 0 is never filled.
        Cmd.CommandText = "SELECT * FROM Reference Where Id = " & Syc_PartID & " Order By HistoryCode"
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        FoFo = 0
        Do While DR.Read
            FoFo += 1
            Reference(FoFo).Export = DR("Export")
            Reference(FoFo).Import = DR("Import")
            Reference(FoFo).HistoryCode = DR("HistoryCode")
        Loop
        DR.Close()
        FtpResult = ""
        HistoryNumber = ServerNum
        ' With both directions off, nothing else is touched: the cursor is reset and OCn is closed
        ' before returning False.
        If ServerExport = False And ServerImport = False Then
            frmMain.Cursor = Cursors.Default
            OCn.Close()
            Synchroniztion = False
            Exit Function
        End If
        ' The incoming folder is stored per user under HKEY_CURRENT_USER\Software\ plus the
        ' application title. Import_Files enumerates it.
        Folder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Folder", "")
        Open_Net()
        ' HistoryTableList is read right after these two calls, and its last entry is handled as
        ' the current history table.
        Read_History_Tables()
        'End of Main Connection Part #####################################################################################################
        If ServerExport = True Then
            Dim JRO As Object = CreateObject("JRO.JetEngine")
            Try
                frmMain.SP7.Text = TAdditional05(115)
                Application.DoEvents()
                ' Every history table except the last is exported in full, and its rows with an
                ' empty IsExport are flagged 'X'. With three tables, M runs over 0 and 1 here, and
                ' table 2 is handled below with the HistoryNumber limit.
                If HistoryTableList.Length > 1 Then
                    For M = 0 To HistoryTableList.Length - 2
                        HistoryTable = HistoryTableList(M)
                        ' Rows already flagged 'E' or 'X' are skipped; 'X' covers both rows
                        ' already sent and rows copied in by Add_To_History. Number order makes
                        ' HistoryNumber end at the highest Number exported.
                        Read_To_His_DataSet("Select * From " & HistoryTable & " Where IsExport <> 'E' And IsExport <> 'X' Order By [Number]", "History", DS)
                        If DS.Tables("History").Rows.Count > 0 Then
                            ' Export_To_File reads DS.Tables("History"). It returns an empty
                            ' string on success or the exception text, and any text aborts the
                            ' whole pass.
                            Dim StrMsg As String = Export_To_File()
                            If StrMsg <> "" Then
                                Close_Exception(WithMassage, StrMsg)
                                Synchroniztion = False
                                Exit Function
                            End If
                            If DatabaseType = 1 Then
                                His_AccessCmd = New OleDb.OleDbCommand("Update " & HistoryTable & " Set [IsExport] = 'X' Where [IsExport] = ''", His_AccessConnection)
                                His_AccessCmd.ExecuteNonQuery()
                            Else
                                His_GSQLCmd = New SqlClient.SqlCommand("Update " & HistoryTable & " Set [IsExport] = 'X' Where [IsExport] = ''", His_GSQLConnection)
                                His_GSQLCmd.ExecuteNonQuery()
                            End If
                        End If
                        ' Drops this table's rows before the next table is read into the same
                        ' DataSet.
                        DS.Clear()
                    Next
                End If
                HistoryTable = HistoryTableList(HistoryTableList.Length - 1)
                Read_To_His_DataSet("Select * From " & HistoryTable & " Where IsExport <> 'E' And IsExport <> 'X' Order By [Number]", "History", DS)
                If DS.Tables("History").Rows.Count > 0 Then
                    Dim StrMsg As String = Export_To_File()
                    If StrMsg <> "" Then
                        Close_Exception(WithMassage, StrMsg)
                        Synchroniztion = False
                        Exit Function
                    End If
                    ' The new export mark is saved before flagging. Rows of the current table with
                    ' a larger Number, such as ones written after the select, keep an empty
                    ' IsExport and go out in the next export.
                    Cmd.CommandText = "UPDATE ConnectionHistory SET [ServerNum] = " & HistoryNumber
                    Cmd.ExecuteNonQuery()
                    If DatabaseType = 1 Then
                        His_AccessCmd = New OleDb.OleDbCommand("Update " & HistoryTable & " Set [IsExport] = 'X' Where [IsExport] = '' And [Number] <= " & HistoryNumber, His_AccessConnection)
                        His_AccessCmd.ExecuteNonQuery()
                    Else
                        His_GSQLCmd = New SqlClient.SqlCommand("Update " & HistoryTable & " Set [IsExport] = 'X' Where [IsExport] = '' And [Number] <= " & HistoryNumber, His_GSQLConnection)
                        His_GSQLCmd.ExecuteNonQuery()
                    End If
                End If
                Synchroniztion = True
                DS.Clear()
            Catch ex As Exception
                Close_Exception(WithMassage, ex.Message)
                Synchroniztion = False
                Exit Function
            End Try
            ' The FTP export needs at least two '|' tokens plus an address, user and password.
            ' Tokens 0 to 5 are then read and mapped to Checks 6, 7, 8, 1, 4 and 5, and Checks 1,
            ' 4 and 5 together enable the upload.
            If ServerNameE.Length > 1 And IpAddressE <> "" And UserNameE <> "" And UserPasswordE <> "" Then
                If ServerNameE(0) = 1 Then Checks(6) = True Else Checks(6) = False
                If ServerNameE(1) = 1 Then Checks(7) = True Else Checks(7) = False
                If ServerNameE(2) = 1 Then Checks(8) = True Else Checks(8) = False
                If ServerNameE(3) = 1 Then Checks(1) = True Else Checks(1) = False
                If ServerNameE(4) = 1 Then Checks(4) = True Else Checks(4) = False
                If ServerNameE(5) = 1 Then Checks(5) = True Else Checks(5) = False
                If Checks(1) And Checks(4) And Checks(5) Then
                    Dim FileName As String
                    ' Export_To_AlMotawar(4) is expected to leave a file of that name under
                    ' Export. An empty name, or Export_To_App being false, skips the upload.
                    FileName = Export_To_AlMotawar(4)
                    frmMain.Bar1.Visible = True
                    If FileName <> "" And Export_To_App Then
                        Try
                            ' The upload sends a copy with an 'F' prefix, which is deleted after
                            ' all uploads. File.Copy raises if an 'F' copy from an earlier run is
                            ' still there, and that error is caught below.
                            File.Copy(Application.StartupPath & "\Export\" & FileName, Application.StartupPath & "\Export\F" & FileName)
                            ' Lists the FTP root with details; the file is then uploaded into
                            ' every subdirectory found there.
                            Dim RequestFTP As Net.FtpWebRequest = Net.WebRequest.Create("ftp://" & IpAddressE & "/")
                            Dim credentials As New Net.NetworkCredential(UserNameE, UserPasswordE)
                            RequestFTP.Method = Net.WebRequestMethods.Ftp.ListDirectoryDetails
                            RequestFTP.Credentials = credentials
                            Dim directories As New List(Of String)
                            Using response As Net.FtpWebResponse = RequestFTP.GetResponse
                                Using responseStream As IO.Stream = response.GetResponseStream
                                    Using reader As New IO.StreamReader(responseStream)
                                        Do Until reader.EndOfStream
                                            directories.Add(reader.ReadLine())
                                        Loop
                                    End Using
                                End Using
                            End Using
                            For Each dir As String In directories
                                ' Each listing line is split on spaces into at most 9 tokens, so a
                                ' name containing spaces stays whole in the last token. In the
                                ' DOS-style listing 'date time <DIR> name', the third token is
                                ' '<DIR>' for directories. File lines carry a size in that
                                ' position and get no upload.
                                Dim tokens As String() = dir.Split({" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
                                Dim name As String = tokens(tokens.Length - 1)
                                If tokens(2).ToUpper = "<DIR>" Then
                                    Dim req As Net.FtpWebRequest = Net.WebRequest.Create("ftp://" & IpAddressE & "/" & name & "/" & FileName)
                                    req.Credentials = New Net.NetworkCredential(UserNameE, UserPasswordE)
                                    req.Method = Net.WebRequestMethods.Ftp.UploadFile
                                    Using stream As IO.Stream = File.OpenRead(Application.StartupPath & "\Export\F" & FileName)
                                        Using responseStream As IO.Stream = req.GetRequestStream
                                            Dim fileInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(Application.StartupPath & "\Export\F" & FileName)
                                            frmMain.Bar1.Maximum = fileInfo.Length
                                            Dim bytesRead As Integer
                                            Do
                                                ' The buffer holds 10241 bytes. The progress bar's
                                                ' maximum is the file length and its value is the
                                                ' read position, so the bar refills for each
                                                ' directory.
                                                Dim buffer(10240) As Byte
                                                bytesRead = stream.Read(buffer, 0, buffer.Length)
                                                If bytesRead > 0 Then
                                                    responseStream.Write(buffer, 0, bytesRead)
                                                    frmMain.Bar1.Value = stream.Position
                                                    Application.DoEvents()
                                                End If
                                            Loop Until bytesRead = 0
                                        End Using
                                    End Using
                                End If
                            Next
                            ' After a successful upload, sent data is flagged according to Checks
                            ' 6, 7 and 8, each also requiring Checks 1. Check 6 flags ACC_B and
                            ' ACC_A, check 7 flags Stock_A, and check 8 flags Stock_F rows with
                            ' CodeInv 20 to 22.
                            If Checks(1) And Checks(6) Then
                                UpDateData("ACC_B", "[SNoNameE] = 'X'", "")
                                UpDateData("ACC_A", "[Tools] = " & Change_To_String(True), "")
                            End If
                            If Checks(1) And Checks(7) Then UpDateData("Stock_A", "[GNum] = 1", "")
                            If Checks(1) And Checks(8) Then UpDateData("Stock_F", "[SSendE] = 'X'", " Where CodeInv >= 20 And CodeInv <= 22")
                            File.Delete(Application.StartupPath & "\Export\F" & FileName)
                            Synchroniztion = True
                        Catch ex As Exception
                            Close_Exception(WithMassage, ex.Message)
                            Synchroniztion = False
                            Exit Function
                        End Try
                    End If
                End If
            End If
        End If
        '###################################################################################################################################
        If ServerImport = True Then
            Try
                Dim SaveMoney As String = "", CodeA As String = "", Stock As String = "", Group As String = ""
                frmMain.SP7.Text = TAdditional05(116)
                Application.DoEvents()
                ' Import_Files moves new packages from the shared folder into Import, and answers
                ' resend requests, before any .dat is read.
                Import_Files()
                frmMain.SP7.Text = TAdditional05(117)
                Application.DoEvents()
                Dim UICheck As Boolean
                ' A sorted ListBox orders the paths. Export names start with yyyyMMdd-HHmmss, so
                ' within one folder alphabetical order is creation order and older packages replay
                ' first.
                Dim FileList As New ListBox
                For Each foundFile In Directory.EnumerateFiles(Application.StartupPath & "\Import\")
                    FileList.Items.Add(foundFile)
                Next
                FileList.Sorted = True
                For X = 0 To FileList.Items.Count - 1
                    UICheck = True
                    Group = ""
                    SaveMoney = ""
                    Save_File_In_Temp = False
                    CodeA = ""
                    ' Each .dat is a Jet database written by Export_To_File on another part. Its
                    ' Save row carries the sender's code (CodeA), name (Stock), previous serial
                    ' (Group) and previous file name (SName).
                    dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileList.Items(X), "", "", -1)
                    If Open_Rec(dbTemp, TDataRc, "Select * From Save") > 0 Then
                        SaveMoney = TDataRc.Fields("SMoney").Value
                        CodeA = TDataRc.Fields("CodeA").Value
                        Stock = TDataRc.Fields("Stock").Value
                        Group = TDataRc.Fields("Group").Value
                        ' Files already marked incomplete by an earlier run, or with no Group,
                        ' bypass the duplicate and gap checks.
                        If SaveMoney <> "incomplete" And Group <> "" Then
                            ' A List row for this sender with the same .zip name means the package
                            ' was already applied. UICheck then goes False and the file is deleted
                            ' unread.
                            Read_To_His_DataSet("SELECT * FROM List Where Table_Number = 0 And Field_Name = '" & CodeA & "' And Field_Caption2 = '" & GetFileName(FileList.Items(X)) & ".zip'", "List", DS)
                            If DS.Tables("List").Rows.Count > 0 Then
                                UICheck = False
                            Else
                                ' Gap check: Export_To_File stores its previous serial in Group
                                ' and logs the package under Group + 1, and each applied package
                                ' logs Group + 1 here. So the newest serial recorded for the
                                ' sender should equal the incoming Group. If the last recorded
                                ' serial is 5 and the package carries Group 8, serials 6 to 8 are
                                ' requested. An empty SName, as on the sender's first export,
                                ' skips the check.
                                Read_To_His_DataSet("SELECT * FROM List Where Table_Number = 0 And Field_Name = '" & CodeA & "' Order By Serial_Number DESC", "List", DS)
                                If DS.Tables("List").Rows.Count > 0 Then
                                    If TDataRc.Fields("SName").Value <> "" And Val(Group) <> Val(DS.Tables("List").Rows(0)("Serial_Number").ToString) Then
                                        Cmd.CommandText = "SELECT * FROM PartList Where PartCode = '" & CodeA & "'"
                                        Cmd.Connection = OCn
                                        DR = Cmd.ExecuteReader
                                        If DR.HasRows Then
                                            DR.Read()
                                            Dim FName As String = GetFileName(FileList.Items(X))
                                            ' The request name is the incoming package's base name
                                            ' plus '-' and this part's code, written into the
                                            ' sender's folder; the sender's Import_Files splits it
                                            ' on '-' to find both. Its three lines are this part's
                                            ' code, the first missing serial and the last missing
                                            ' serial.
                                            FName = DR("Folder") & FName & "-" & Syc_PartCode & ".txt"
                                            Dim aFile As String() = {Syc_PartCode, Val(DS.Tables("List").Rows(0)("Serial_Number").ToString) + 1, Val(Group)}
                                            File.WriteAllLines(FName, aFile)
                                            ' The pass stops after the request. The .dat stays in
                                            ' Import and is tried again on a later run, by which
                                            ' time the missing packages, being older, sort ahead
                                            ' of it.
                                            System.Threading.Thread.Sleep(2000)
                                            MsgBox(DR("PartCode") & " - " & DR("PartName"), vbOKOnly, STitle)
                                            Close_Exception(False, FtpResult)
                                            Synchroniztion = False
                                            Exit Function
                                        End If
                                        DR.Close()
                                    End If
                                End If
                            End If
                            DS.Tables("List").Clear()
                        End If
                    End If
                    ' The Save recordset is closed so TDataRc can be reopened on History.
                    TDataRc.Close()
                    If UICheck Then
                        ' ProcessingData consumes TDataRc from the first History row. A False
                        ' result means it has already called Close_Exception, which runs again
                        ' here.
                        If Open_Rec(dbTemp, TDataRc, "Select * From History Order By [Number]") > 0 Then
                            If ProcessingData(WithMassage) = False Then
                                Close_Exception(WithMassage, FtpResult)
                                Synchroniztion = False
                                Exit Function
                            End If
                            ' Receipt is logged only for other parts' complete packages.
                            ' PartList.Email takes the package name, and a List row with serial
                            ' Group + 1 records it. These are the entries the duplicate check, the
                            ' gap check and Import_Files later look up.
                            If CodeA <> Syc_PartCode And SaveMoney <> "incomplete" And Group <> "" Then
                                Cmd.CommandText = "UPDATE [PartList] SET [Email] = '" & GetFileName(FileList.Items(X)) & ".zip'" & " Where PartCode = '" & CodeA & "'"
                                Cmd.Connection = OCn
                                Cmd.ExecuteNonQuery()
                                OpenHistory = True
                                InsertData("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", "0, " & Val(Group) + 1 & ", '" & CodeA & "', '" & Stock & "', '" & GetFileName(FileList.Items(X)) & ".zip', 0, '', 0, ''")
                                OpenHistory = False
                            End If
                        End If
                        TDataRc.Close()
                        dbTemp.Close()
                        ' When ProcessingData left rows unapplied, the Save row is set to
                        ' 'incomplete' and the file is parked in Import\Temp. Applied rows carry
                        ' the processed mark in LastTime, so the next run replays only the rest.
                        ' Otherwise the file is deleted.
                        If Save_File_In_Temp = True Then
                            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileList.Items(X), "", "", -1)
                            If Open_Rec(dbTemp, TDataRc, "Select * From Save") > 0 Then
                                TDataRc.Fields("SMoney").Value = "incomplete"
                                TDataRc.Update()
                            End If
                            TDataRc.Close()
                            dbTemp.Close()
                            If Not Directory.Exists(Application.StartupPath & "\Import\Temp") Then Directory.CreateDirectory(Application.StartupPath & "\Import\Temp")
                            File.Move(FileList.Items(X), Application.StartupPath & "\Import\Temp\" & GetFileName(FileList.Items(X)) & ".dat")
                        Else
                            File.Delete(FileList.Items(X))
                        End If
                    Else
                        dbTemp.Close()
                        File.Delete(FileList.Items(X))
                    End If
                Next
                ' Parked files go back into Import only after the loop, so they are not picked up
                ' twice in this run but are retried on the next.
                If Directory.Exists(Application.StartupPath & "\Import\Temp") Then
                    FileList.Items.Clear()
                    For Each foundFile In Directory.EnumerateFiles(Application.StartupPath & "\Import\Temp\")
                        FileList.Items.Add(foundFile)
                    Next
                    For X = 0 To FileList.Items.Count - 1
                        File.Move(FileList.Items(X), Application.StartupPath & "\Import\" & GetFileName(FileList.Items(X)) & ".dat")
                    Next
                End If
                Synchroniztion = True
            Catch ex As Exception
                Close_Exception(WithMassage, ex.Message & " " & FtpResult)
                Synchroniztion = False
                Exit Function
            End Try
            ' The FTP import needs eight flag tokens, mapped to Checks 6, 7, 8, 9, 1, 3, 4 and 5.
            ' The download runs only with Checks 1, 4 and 5 set.
            If ServerNameI.Length > 1 And IpAddressI <> "" And UserNameI <> "" And UserPasswordI <> "" Then
                If ServerNameI(0) = 1 Then Checks(6) = True Else Checks(6) = False
                If ServerNameI(1) = 1 Then Checks(7) = True Else Checks(7) = False
                If ServerNameI(2) = 1 Then Checks(8) = True Else Checks(8) = False
                If ServerNameI(3) = 1 Then Checks(9) = True Else Checks(9) = False
                If ServerNameI(4) = 1 Then Checks(1) = True Else Checks(1) = False
                If ServerNameI(5) = 1 Then Checks(3) = True Else Checks(3) = False
                If ServerNameI(6) = 1 Then Checks(4) = True Else Checks(4) = False
                If ServerNameI(7) = 1 Then Checks(5) = True Else Checks(5) = False
                If Checks(1) And Checks(4) And Checks(5) Then
                    frmMain.SP7.Text = TAdditional05(116)
                    Dim FtpU As String = "ftp://" & IpAddressI & "/"
                    Dim credentials As New Net.NetworkCredential(UserNameI, UserPasswordI)
                    ' Every file in the FTP root is downloaded into C:\InBox and then deleted on
                    ' the server. A non-empty result is the error text and aborts the pass.
                    FtpResult = DownloadFtpDirectory_And_Delete(FtpU, credentials, "C:\InBox")
                    If FtpResult = "" Then
                        Dim QT As ListBox = New ListBox, S_Path As String
                        ' All files in C:\InBox are imported in sorted name order, including any
                        ' left there by an earlier failed run.
                        For Each foundFile In Directory.EnumerateFiles("C:\InBox")
                            QT.Items.Add(foundFile)
                        Next
                        History_Check(181, "", "", "")
                        QT.Sorted = True
                        ' tDatabaseType and the two date formats are set before
                        ' Import_From_AlMotawar reads the SQLite copies.
                        tDatabaseType = 3
                        tS_Date = "yyyy-MM-dd"
                        tR_Date = "yyyy-MM-dd"
                        For X As Integer = 0 To QT.Items.Count - 1
                            ' Each file is copied to a temporary path and opened as a SQLite 3
                            ' database. Reading its Constants table first makes an unreadable file
                            ' fail before any import. The InBox file is deleted only after
                            ' Import_From_AlMotawar(3) returns, so a failure leaves it, and the
                            ' files after it, for the next run.
                            S_Path = Temp_Dest_FileName()
                            Try
                                If File.Exists(S_Path) Then File.Delete(S_Path)
                                File.Copy(QT.Items(X), S_Path)
                                tSQLiteConnection.ConnectionString = "Data Source=" & S_Path & ";Version=3;"
                                tSQLiteConnection.Open()
                                If tSQLiteConnection.State = ConnectionState.Open Then
                                    tSQLiteCmd.CommandType = CommandType.Text
                                    tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                                    tSQLiteDR = tSQLiteCmd.ExecuteReader()
                                    tSQLiteDR.Close()
                                    Import_From_AlMotawar(3)
                                End If
                                tSQLiteConnection.Close()
                                File.Delete(QT.Items(X))
                            Catch ex As Exception
                                If tSQLiteConnection.State = ConnectionState.Open Then tSQLiteConnection.Close()
                                Close_Exception(WithMassage, ex.Message)
                                Synchroniztion = False
                                Exit Function
                            End Try
                        Next
                        frmMain.Bar1.Visible = True
                    Else
                        Close_Exception(WithMassage, FtpResult)
                        Synchroniztion = False
                        Exit Function
                    End If
                End If
            End If
        End If
        '###################################################################################################################################
        frmMain.Cursor = Cursors.Default
        ' Reached only when every enabled stage succeeded; the function result is whatever the
        ' last stage set.
        OCn.Close()
        Close_Net()
        If ReStr = True Then MessageBox.Show(LMessage(225), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Function
    ''' <summary>
    ''' Writes the rows in DS.Tables("History") to a new package and distributes it. Returns an
    ''' empty string on success or the exception text on failure.
    ''' </summary>
    Private Function Export_To_File() As String
        Try
            Dim ServerName As String = "", SVer As Integer = 0
            ' The newest List row for this part gives SVer, the serial of its last export, and
            ' ServerName, that export's file name. With no such row, they stay 0 and empty.
            Read_To_His_DataSet("SELECT * FROM List Where Table_Number = 0 And Field_Name = '" & Syc_PartCode & "' Order By Serial_Number DESC", "List", DS)
            If DS.Tables("List").Rows.Count > 0 Then
                SVer = DS.Tables("List").Rows(0)("Serial_Number").ToString
                ServerName = DS.Tables("List").Rows(0)("Field_Caption2").ToString
            End If
            DS.Tables("List").Clear()
            ' The name pattern is yyyyMMdd-HHmmss-<part>-<serial>.dat, with a six-digit serial;
            ' after export 41 of part B, the next name ends in -B-000042.dat. Import_Files reads
            ' the sender code as the second-to-last '-' token of this name.
            FileName = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & "-" & Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00") & "-" & Syc_PartCode & "-" & Format(SVer + 1, "000000") & ".dat"
            If File.Exists(Application.StartupPath & "\Temp\" & FileName) Then File.Delete(Application.StartupPath & "\Temp\" & FileName)
            ' Temp.Mdb is the empty template whose Save and History tables are filled below.
            File.Copy(Application.StartupPath & "\Temp.Mdb", Application.StartupPath & "\Temp\" & FileName)
            frmMain.Bar1.Maximum = DS.Tables("History").Rows.Count
            frmMain.Bar1.Value = 0
            If dbTemp.State = 1 Then dbTemp.Close()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\" & FileName, "", "", -1)
            ' The Save row stores the previous serial SVer, not the new one; receivers compare it
            ' with the last serial they logged for this part.
            Open_Rec(dbTemp, TDataRc, "Select * From Save")
            TDataRc.AddNew()
            TDataRc.Fields("CodeA").Value = Syc_PartCode
            TDataRc.Fields("Stock").Value = Syc_PartName
            TDataRc.Fields("Group").Value = SVer
            TDataRc.Fields("SName").Value = ServerName
            TDataRc.Update()
            TDataRc.Close()
            Open_Rec(dbTemp, TDataRc, "Select * From History")
            Dim Tools As Boolean
            For X = 0 To DS.Tables("History").Rows.Count - 1
                ' Tools is recomputed only on a block's header row (SerialNo 0 that is not the
                ' closing marker), from the Reference Export switch for its CodeInv. Detail and
                ' closing rows keep the last decision, so a block is copied or skipped as a whole.
                ' Rows before the first header are skipped because Tools starts False.
                If DS.Tables("History").Rows(X)("SerialNo").ToString = 0 And DS.Tables("History").Rows(X)("SCommand").ToString <> "انتهاء الأمر" Then Tools = If(Val(DS.Tables("History").Rows(X)("CodeInv").ToString) = 103, Reference(5).Export, If(Val(DS.Tables("History").Rows(X)("CodeInv").ToString) < 100, Reference(Val(DS.Tables("History").Rows(X)("CodeInv").ToString)).Export, False))
                If Tools Then
                    TDataRc.AddNew()
                    TDataRc.Fields("Number").Value = DS.Tables("History").Rows(X)("Number").ToString
                    TDataRc.Fields("IsExport").Value = DS.Tables("History").Rows(X)("IsExport").ToString
                    TDataRc.Fields("SerialNo").Value = DS.Tables("History").Rows(X)("SerialNo").ToString
                    TDataRc.Fields("TableName").Value = DS.Tables("History").Rows(X)("TableName").ToString
                    TDataRc.Fields("PartName").Value = DS.Tables("History").Rows(X)("PartName").ToString
                    TDataRc.Fields("UserName").Value = DS.Tables("History").Rows(X)("UserName").ToString
                    TDataRc.Fields("LastDate").Value = DS.Tables("History").Rows(X)("LastDate").ToString
                    TDataRc.Fields("LastTime").Value = DS.Tables("History").Rows(X)("LastTime").ToString
                    TDataRc.Fields("MasterKey1").Value = DS.Tables("History").Rows(X)("MasterKey1").ToString
                    TDataRc.Fields("MasterKey2").Value = DS.Tables("History").Rows(X)("MasterKey2").ToString
                    TDataRc.Fields("CodeInv").Value = DS.Tables("History").Rows(X)("CodeInv").ToString
                    TDataRc.Fields("Send").Value = DS.Tables("History").Rows(X)("Send").ToString
                    TDataRc.Fields("SCommand").Value = DS.Tables("History").Rows(X)("SCommand").ToString
                    TDataRc.Fields("CommandType").Value = DS.Tables("History").Rows(X)("CommandType").ToString
                    TDataRc.Fields("UUID").Value = DS.Tables("History").Rows(X)("UUID").ToString
                    ' HistoryNumber ends at the Number of the last row actually copied;
                    ' Synchroniztion stores it and flags rows up to it.
                    HistoryNumber = TDataRc.Fields("Number").Value
                    TDataRc.Update()
                End If
                frmMain.Bar1.Value = X + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            dbTemp.Close()
            Thread.Sleep(1000)
            ' The .dat is moved into a folder of the same base name, and that folder's contents
            ' are zipped without the base directory. The archive therefore holds just the .dat at
            ' its root, and ZipFile.ExtractToDirectory on the receiver puts it straight into
            ' Import.
            If File.Exists(Application.StartupPath & "\Temp\" & GetFileName(FileName) & ".ZIP") Then File.Delete(Application.StartupPath & "\Temp\" & GetFileName(FileName) & ".ZIP")
            If Not Directory.Exists(Application.StartupPath & "\Temp\" & GetFileName(FileName)) Then Directory.CreateDirectory(Application.StartupPath & "\Temp\" & GetFileName(FileName))
            File.Move(Application.StartupPath & "\Temp\" & FileName, Application.StartupPath & "\Temp\" & GetFileName(FileName) & "\" & FileName)
            ZipFile.CreateFromDirectory(Application.StartupPath & "\Temp\" & GetFileName(FileName), Application.StartupPath & "\Temp\" & GetFileName(FileName) & ".ZIP", CompressionLevel.Optimal, False)
            File.Delete(Application.StartupPath & "\Temp\" & GetFileName(FileName) & "\" & FileName)
            Directory.Delete(Application.StartupPath & "\Temp\" & GetFileName(FileName))
            ' From here FileName names the .zip, which is what Close_Exception would delete from
            ' Export.
            FileName = GetFileName(FileName) & ".zip"
            File.Copy(Application.StartupPath & "\Temp\" & FileName, Application.StartupPath & "\Export\" & FileName)
            ' A copy goes into the folder of every other part in PartList. The Export copy is kept
            ' so resend requests can be served from it.
            Cmd.CommandText = "SELECT * FROM PartList Where PartCode <> '" & Syc_PartCode & "'"
            Cmd.Connection = OCn
            DR = Cmd.ExecuteReader
            Do While DR.Read
                File.Copy(Application.StartupPath & "\Temp\" & FileName, DR("Folder") & FileName)
            Loop
            DR.Close()
            Thread.Sleep(2000)
            File.Delete(Application.StartupPath & "\Temp\" & FileName)
            ' Records the package: this part's PartList.Email, and a List row with serial SVer + 1
            ' whose Field_Caption2 is the .zip name. The next export reads that row back as SVer
            ' and ServerName, and Import_Files uses it to recognize the file.
            Cmd.CommandText = "UPDATE [PartList] SET [Email] = '" & FileName & "'" & " Where PartCode = '" & Syc_PartCode & "'"
            Cmd.ExecuteNonQuery()
            OpenHistory = True
            InsertData("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", "0, " & SVer + 1 & ", '" & Syc_PartCode & "', '" & Replace(Syc_PartName, "'", "''") & "', '" & FileName & "', 0, '', 0, ''")
            OpenHistory = False
            Export_To_File = ""
        Catch ex As Exception
            Export_To_File = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Processes the shared incoming folder. A file whose name already appears in List is deleted,
    ''' a new .zip is extracted into Import, and a .txt is a resend request from another part. On
    ''' any error the loop stops, the failing file is deleted, and an empty request for it is
    ''' written to its sender so that the sender sends it again.
    ''' </summary>
    Private Sub Import_Files()
        Dim ExceptionFile As String = ""
        Try
            For Each foundFile In Directory.EnumerateFiles(Folder)
                Read_To_His_DataSet("SELECT * FROM List Where Table_Number = 0 And Field_Caption2 = '" & GetFileName(foundFile) & ".zip'", "List", DS)
                If DS.Tables("List").Rows.Count > 0 Then
                    File.Delete(foundFile)
                Else
                    DS.Tables("List").Clear()
                    ExceptionFile = foundFile
                    If IO.Path.GetExtension(foundFile).ToLower = ".zip" Then
                        ' Any .dat of the same name is deleted first, because ExtractToDirectory
                        ' raises when a target file already exists.
                        gStr1 = Application.StartupPath & "\Import\" & GetFileName(foundFile) & ".dat"
                        If File.Exists(gStr1) Then File.Delete(gStr1)
                        ZipFile.ExtractToDirectory(foundFile, Application.StartupPath & "\Import")
                    ElseIf IO.Path.GetExtension(foundFile).ToLower = ".txt" Then
                        Dim FName As String = ""
                        ' A request name is '<package base>-<requester code>'. For
                        ' 'D-T-A-000007-B', with D and T the date and time tokens, gStr1 becomes
                        ' 'D-T-A-000007' and B is the part whose folder receives the files.
                        Dim TypeCode As String() = GetFileName(foundFile).Split("-")
                        gStr1 = ""
                        For X = 0 To TypeCode.Length - 2
                            If gStr1 = "" Then gStr1 = TypeCode(X) Else gStr1 = gStr1 & "-" & TypeCode(X)
                        Next
                        Cmd.CommandText = "SELECT * FROM PartList Where PartCode = '" & TypeCode(TypeCode.Length - 1) & "'"
                        Cmd.Connection = OCn
                        DR = Cmd.ExecuteReader
                        If DR.HasRows Then
                            DR.Read()
                            FName = DR("Folder")
                            Dim aFile As String() = File.ReadAllLines(foundFile)
                            ' An empty request file asks for the one named package again.
                            ' Otherwise lines two and three give the serial range, and every
                            ' package this part logged in that range that still exists under
                            ' Export is copied.
                            If aFile.Length = 0 Then
                                If File.Exists(Application.StartupPath & "\Export\" & gStr1 & ".zip") Then
                                    File.Copy(Application.StartupPath & "\Export\" & gStr1 & ".zip", FName & gStr1 & ".zip")
                                    System.Threading.Thread.Sleep(2000)
                                End If
                            Else
                                Dim Start, Finish As String
                                Start = aFile(1)
                                Finish = aFile(2)
                                Read_To_His_DataSet("SELECT * FROM List Where Table_Number = 0 And Field_Name = '" & Syc_PartCode & "' And Serial_Number >= " & Val(Start) & " And Serial_Number <= " & Val(Finish) & " Order By Serial_Number", "List", DS)
                                For X = 0 To DS.Tables("List").Rows.Count - 1
                                    gStr1 = DS.Tables("List").Rows(X)("Field_Caption2").ToString
                                    If File.Exists(Application.StartupPath & "\Export\" & gStr1) Then
                                        File.Copy(Application.StartupPath & "\Export\" & gStr1, FName & gStr1)
                                        System.Threading.Thread.Sleep(2000)
                                    End If
                                Next
                                DS.Tables("List").Clear()
                            End If
                        End If
                        DR.Close()
                    End If
                    File.Delete(foundFile)
                End If
            Next
        Catch ex As Exception
            ' The sender is found from the name of the file that failed. For 'D-T-A-000007.zip',
            ' the base name splits into D, T, A and 000007, and the second-to-last token A is the
            ' sender. An empty file 'D-T-A-000007-<own code>.txt' in A's folder makes A's
            ' Import_Files send that package again.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
            If ExceptionFile <> "" Then
                File.Delete(ExceptionFile)
                ExceptionFile = GetFileName(ExceptionFile)
                Dim TypeCode As String()
                TypeCode = ExceptionFile.Split("-")
                Cmd.CommandText = "SELECT * FROM PartList Where PartCode = '" & TypeCode(TypeCode.Length - 2) & "'"
                Cmd.Connection = OCn
                DR = Cmd.ExecuteReader
                If DR.HasRows Then
                    DR.Read()
                    ExceptionFile = DR("Folder") & ExceptionFile & "-" & Syc_PartCode & ".txt"
                    ' An empty file carries no lines, which the sender reads as a request for this
                    ' one package.
                    Dim FF As New StreamWriter(ExceptionFile)
                    FF.Close()
                    FF.Dispose()
                End If
                DR.Close()
                Thread.Sleep(2000)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Downloads every non-directory entry of the FTP directory at url into localPath, deleting
    ''' each on the server right after its download. Returns an empty string, or the exception text
    ''' at the first failure; files handled before the failure stay downloaded locally and removed
    ''' remotely. C:\InBox and C:\InBox\Temp are created whatever localPath is.
    ''' </summary>
    Private Function DownloadFtpDirectory_And_Delete(url As String, credentials As Net.NetworkCredential, localPath As String) As String
        Try
            If Not Directory.Exists("C:\InBox") Then Directory.CreateDirectory("C:\InBox")
            If Not Directory.Exists("C:\InBox\Temp") Then Directory.CreateDirectory("C:\InBox\Temp")
            Dim request As Net.FtpWebRequest = Net.WebRequest.Create(url)
            request.Method = Net.WebRequestMethods.Ftp.ListDirectoryDetails
            request.Credentials = credentials
            Dim directories As New List(Of String)
            Using response As Net.FtpWebResponse = request.GetResponse
                Using responseStream As IO.Stream = response.GetResponseStream
                    Using reader As New IO.StreamReader(responseStream)
                        Do Until reader.EndOfStream
                            directories.Add(reader.ReadLine())
                        Loop
                    End Using
                End Using
            End Using
            For Each dir As String In directories
                ' Same DOS-style parsing as the upload: at most nine tokens, the name last, and
                ' '<DIR>' in the third token for directories, which are skipped.
                Dim tokens As String() = dir.Split({" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
                Dim name As String = tokens(tokens.Length - 1)
                If tokens(2).ToUpper = "<DIR>" Then
                Else
                    Dim localFilePath As String = Path.Combine(localPath, name)
                    Dim ftpFilePath As String = url & name
                    Dim requestFileDownload As Net.FtpWebRequest = Net.WebRequest.Create(ftpFilePath)
                    requestFileDownload.Method = Net.WebRequestMethods.Ftp.DownloadFile
                    requestFileDownload.Credentials = credentials
                    Using fileResponse As Net.FtpWebResponse = requestFileDownload.GetResponse
                        Using responseStream As IO.Stream = fileResponse.GetResponseStream
                            Using fileStream As IO.Stream = File.Create(localFilePath)
                                Dim buffer(10239) As Byte
                                Dim bytesRead As Integer
                                Do
                                    bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                                    If bytesRead > 0 Then fileStream.Write(buffer, 0, bytesRead)
                                Loop Until bytesRead = 0
                            End Using
                        End Using
                    End Using
                    Dim FT As Net.FtpWebRequest = Net.WebRequest.Create(ftpFilePath)
                    FT.Method = Net.WebRequestMethods.Ftp.DeleteFile
                    FT.Credentials = credentials
                    ' The remote file is deleted only after its local copy has been written
                    ' completely.
                    FT.GetResponse().Close()
                End If
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Failure cleanup shared by the pass. It resets the cursor, closes the history connections,
    ''' DS, OCn and any open ADODB objects, shows Message when WithMassage is set, and deletes
    ''' Export\FileName. On Error Resume Next lets each step run even when an earlier one fails, for
    ''' example on an already closed connection.
    ''' </summary>
    Private Sub Close_Exception(WithMassage As Boolean, Message As String)
        On Error Resume Next
        frmMain.Cursor = Cursors.Default
        Close_Net()
        DS.Clear()
        OCn.Close()
        If TDataRc.State = 1 Then TDataRc.Close()
        If dbTemp.State = 1 Then dbTemp.Close()
        If WithMassage Then MsgBox(Message, vbOKOnly, STitle)
        If File.Exists(Application.StartupPath & "\Export\" & FileName) Then File.Delete(Application.StartupPath & "\Export\" & FileName)
    End Sub
    ''' <summary>
    ''' Replays the History rows of one package, read through TDataRc in Number order. A header row
    ''' (SerialNo 0) names the target database in TableName, and its CodeInv gives the document
    ''' kind. Detail rows (SerialNo not 0) carry SQL in SCommand and their table in TableName. A
    ''' closing row (SerialNo 0 with the closing command text) ends the block and triggers balance
    ''' work. Each handled row gets the processed mark in LastTime, and an already marked row
    ''' reached at block level is skipped.
    ''' </summary>
    Private Function ProcessingData(WithMassage As Boolean) As Boolean
        Dim i, Nu1 As Integer, Rc As Integer, DR99 As Boolean, DataChange As String, Tools As Boolean
        Dim GetComm, Group, WhereFix As String, OpenData As Boolean
        ' DataChange tracks which database the replay is connected to, starting from
        ' Safe_Datafile(tDataName).
        DataChange = Safe_Datafile(tDataName)
        ' i tracks the zero-based position of the current row, because every MoveNext here is
        ' paired with i = i + 1. Rc keeps the header's position so the closing row can jump back
        ' to it.
        i = 0
        Nu1 = 0
        Rc = 0
        Group = ""
        DR99 = True
        OpenData = False
        frmMain.Bar1.Maximum = TDataRc.RecordCount
        frmMain.Bar1.Value = 0
        Try
            Do Until TDataRc.EOF
                '1-------------------------------------------------------
                If Nu1 <> TDataRc.Fields("Number").Value And TDataRc.Fields("LastTime").Value <> "حذف" Then
                    '2-------------------------------------------------------
                    Nu1 = TDataRc.Fields("Number").Value
                    ' Group holds the block's Number so that an error message can name it.
                    Group = Nu1
                    ' Only a header row opens a block. A closing row met here is just marked, and
                    ' a detail row falls straight into the inner loop below.
                    If TDataRc.Fields("SerialNo").Value = 0 And TDataRc.Fields("SCommand").Value <> "انتهاء الأمر" Then
                        '3-------------------------------------------------------
                        Dim UAccount As Boolean = False
                        ' Under SQL Server, a header for another database switches the connection.
                        ' If that database is missing or lacks Constants, rows are marked
                        ' processed until a header names one that passes Check_Database; if none
                        ' does, the package ends.
                        If DataChange <> TDataRc.Fields("TableName").Value Then
                            If DatabaseType <> 1 Then
                                DataChange = TDataRc.Fields("TableName").Value
                                If Check_Database(DataChange) = False Then
                                    Do Until TDataRc.EOF
                                        If TDataRc.Fields("SerialNo").Value = 0 And TDataRc.Fields("SCommand").Value <> "انتهاء الأمر" And DataChange <> TDataRc.Fields("TableName").Value Then
                                            DataChange = TDataRc.Fields("TableName").Value
                                            If Check_Database(DataChange) Then Exit Do
                                        End If
                                        TDataRc.Fields("LastTime").Value = "حذف"
                                        i = i + 1
                                        TDataRc.Update()
                                        TDataRc.MoveNext()
                                        frmMain.Bar1.Value = i
                                        Application.DoEvents()
                                    Loop
                                End If
                                ' GeneralConnection points the data connection at the new
                                ' database. If PassGo reports failure, the original database is
                                ' restored and the replay aborts with LMessage(224) and the
                                ' database name.
                                If TDataRc.EOF = False Then
                                    GeneralConnection(DataChange, True)
                                    If PassGo Then
                                        OpenData = True
                                        DataName = DataChange
                                    Else
                                        Group = LMessage(224) & vbCr & DataChange
                                        DataName = tDataName
                                        GeneralConnection(DataName, False)
                                        Close_Exception(WithMassage, Group)
                                        ProcessingData = False
                                        Exit Function
                                    End If
                                Else
                                    Continue Do
                                End If
                            Else
                                ' An Access target cannot switch databases. Rows are passed over,
                                ' without the processed mark, until a header for the current
                                ' database appears. Save_File_In_Temp makes the caller keep the
                                ' package as incomplete, so the skipped rows can be replayed
                                ' later.
                                Save_File_In_Temp = True
                                Do Until TDataRc.EOF
                                    If TDataRc.Fields("SerialNo").Value = 0 And TDataRc.Fields("SCommand").Value <> "انتهاء الأمر" And DataChange = TDataRc.Fields("TableName").Value Then Exit Do
                                    i = i + 1
                                    TDataRc.Update()
                                    TDataRc.MoveNext()
                                    frmMain.Bar1.Value = i
                                    Application.DoEvents()
                                Loop
                                If TDataRc.EOF Then Continue Do
                            End If
                        End If
                        ' Import permission comes from Reference by CodeInv: 103 uses entry 5, and
                        ' other values of 100 or more are refused. A refused block is marked
                        ' processed through its closing row without running anything.
                        RealRefID = Val(TDataRc.Fields("CodeInv").Value)
                        If RealRefID < 100 Then
                            UAccount = Reference(RealRefID).Import
                        ElseIf RealRefID = 103 Then
                            UAccount = Reference(5).Import
                        Else
                            UAccount = False
                        End If
                        If UAccount = False Then
                            '4-------------------------------------------------------
                            Do Until TDataRc.EOF
                                TDataRc.Fields("LastTime").Value = "حذف"
                                i = i + 1
                                TDataRc.Update()
                                frmMain.Bar1.Value = i
                                If TDataRc.Fields("SerialNo").Value = 0 And TDataRc.Fields("SCommand").Value = "انتهاء الأمر" Then
                                    TDataRc.MoveNext()
                                    Exit Do
                                End If
                                TDataRc.MoveNext()
                                Application.DoEvents()
                            Loop
                            Continue Do
                            '4-------------------------------------------------------
                        End If
                        If TDataRc.EOF = False Then
                            '4-------------------------------------------------------
                            If (TDataRc.Fields("CommandType").Value = "Insert" Or TDataRc.Fields("CommandType").Value = "Zatca") Then
                                '5-------------------------------------------------------
                                T_UUID = TDataRc.Fields("UUID").Value
                                HCodeInv = TDataRc.Fields("CodeInv").Value
                                MasterKey1 = TDataRc.Fields("MasterKey1").Value
                                MasterKey2 = TDataRc.Fields("MasterKey2").Value
                                ' For Insert and Zatca blocks, Check_Command returns False when
                                ' the record's UUID already exists in its table (Stock_H for
                                ' Zatca). The whole block is then marked processed without being
                                ' applied, so replaying the same package twice does not insert
                                ' twice.
                                DR99 = Check_Command(TDataRc.Fields("CommandType").Value, TDataRc.Fields("SCommand").Value, TDataRc.Fields("UUID").Value)
                                If DR99 = False Then
                                    '6-------------------------------------------------------
                                    Do Until TDataRc.EOF
                                        TDataRc.Fields("LastTime").Value = "حذف"
                                        i = i + 1
                                        TDataRc.Update()
                                        frmMain.Bar1.Value = i
                                        If TDataRc.Fields("SerialNo").Value = 0 And TDataRc.Fields("SCommand").Value = "انتهاء الأمر" Then
                                            TDataRc.MoveNext()
                                            Exit Do
                                        End If
                                        TDataRc.MoveNext()
                                        Application.DoEvents()
                                    Loop
                                    Continue Do
                                    '6-------------------------------------------------------
                                End If
                            End If
                            If TDataRc.EOF = False Then
                                '5-------------------------------------------------------
                                Add_To_History()
                                ' The header has just been copied to the local history. For an
                                ' Update, Check_Command creates empty placeholder records when the
                                ' target UUID is missing, so the block's UPDATE statements have
                                ' rows to change.
                                T_UUID = TDataRc.Fields("UUID").Value
                                HCodeInv = TDataRc.Fields("CodeInv").Value
                                MasterKey1 = TDataRc.Fields("MasterKey1").Value
                                MasterKey2 = TDataRc.Fields("MasterKey2").Value
                                If TDataRc.Fields("CommandType").Value = "Update" Then
                                    Check_Command(TDataRc.Fields("CommandType").Value, TDataRc.Fields("SCommand").Value, TDataRc.Fields("UUID").Value)
                                End If
                                ' Rc saves the header position for the closing row. After stepping
                                ' to the first detail row, Tools is cleared when that row is an
                                ' invoices-collecting command, which turns off balance reversal
                                ' for the block's deletes.
                                Rc = i
                                i = i + 1
                                TDataRc.MoveNext()
                                Tools = True
                                frmMain.Bar1.Value = i
                                Application.DoEvents()
                                If TDataRc.Fields("SCommand").Value = "تجميع الفواتير" Or TDataRc.Fields("SCommand").Value = "Invoices Collecting" Then Tools = False
                                '5-------------------------------------------------------
                            End If
                        End If
                    ElseIf TDataRc.Fields("SerialNo").Value = 0 And TDataRc.Fields("SCommand").Value = "انتهاء الأمر" Then
                        '3-------------------------------------------------------
                        TDataRc.Fields("LastTime").Value = "حذف"
                        i = i + 1
                        TDataRc.Update()
                        frmMain.Bar1.Value = i
                        TDataRc.MoveNext()
                        Application.DoEvents()
                        Continue Do
                        '3-------------------------------------------------------
                    End If
                    Do Until TDataRc.EOF
                        '3-------------------------------------------------------
                        Add_To_History()
                        ' Detail row: its SQL is applied to the target database. Each row of the
                        ' block, including the closing row, was copied to the local history just
                        ' above.
                        If TDataRc.Fields("SerialNo").Value <> 0 Then
                            '4-------------------------------------------------------
                            T_UUID = TDataRc.Fields("UUID").Value
                            MasterKey1 = TDataRc.Fields("MasterKey1").Value
                            MasterKey2 = TDataRc.Fields("MasterKey2").Value
                            GetComm = TDataRc.Fields("SCommand").Value
                            ' Balances are reversed before the DELETE runs. RemoveAccountsBalance,
                            ' RemoveMovesBalance and RemoveItemsBalance read the rows the
                            ' statement is about to remove, selecting them with the statement's
                            ' own where clause.
                            If TDataRc.Fields("CommandType").Value = "Delete" And Tools Then
                                '5-------------------------------------------------------
                                WhereFix = Fix_Where(GetComm)
                                Select Case TDataRc.Fields("TableName").Value
                                    Case "ACC_E"
                                        RemoveAccountsBalance(WhereFix)
                                    Case "ACC_T"
                                        RemoveMovesBalance(WhereFix)
                                    Case "Stock_G"
                                        RemoveItemsBalance(WhereFix)
                                End Select
                            End If
                            ' Non-Zatca rows run their SCommand text directly on the open target
                            ' connection, Access or SQL Server, with a long timeout.
                            If TDataRc.Fields("CommandType").Value <> "Zatca" Then
                                '5-------------------------------------------------------
                                If DatabaseType = 1 Then
                                    AccessCmd = New OleDb.OleDbCommand(GetComm, AccessConnection)
                                    AccessCmd.CommandTimeout = 1000
                                    AccessCmd.ExecuteNonQuery()
                                Else
                                    GSQLCmd = New SqlClient.SqlCommand(GetComm, GSQLConnection)
                                    GSQLCmd.CommandTimeout = 1000
                                    GSQLCmd.ExecuteNonQuery()
                                End If
                                '5-------------------------------------------------------
                            Else
                                ' Zatca rows are assembled in Values across SerialNo 1 to 17. Row
                                ' 1 starts a fresh buffer, and row 17 sends it to
                                ' Insert_To_Stock_H.
                                If TDataRc.Fields("SerialNo").Value = 1 Then
                                    Values = {TDataRc.Fields("UUID").Value, TDataRc.Fields("SCommand").Value, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""}
                                Else
                                    Values(TDataRc.Fields("SerialNo").Value) = TDataRc.Fields("SCommand").Value
                                End If
                                If TDataRc.Fields("SerialNo").Value = 17 Then
                                    Insert_To_Stock_H(Values)
                                    Values = {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""}
                                End If
                            End If
                            '4-------------------------------------------------------
                        Else
                            '4-------------------------------------------------------
                            TDataRc.MoveFirst()
                            ' Closing row: the cursor returns to the header (MoveFirst, then
                            ' Move(Rc)). The header is marked processed and supplies the keys for
                            ' the balance work, and Rc = -1 ends the inner loop after this row.
                            ' Example: a header at 4, details at 5 and 6 and a closing row at 7
                            ' give Rc 4 and i 7.
                            TDataRc.Move(Rc)
                            T_UUID = TDataRc.Fields("UUID").Value
                            HCodeInv = TDataRc.Fields("CodeInv").Value
                            MasterKey1 = TDataRc.Fields("MasterKey1").Value
                            MasterKey2 = TDataRc.Fields("MasterKey2").Value
                            TDataRc.Fields("LastTime").Value = "حذف"
                            TDataRc.Update()
                            Rc = -1
                            Tools = True
                            ' Headers whose SCommand matches one of these patterns get no balance
                            ' work.
                            If TDataRc.Fields("SCommand").Value Like "المصاريف التفصيلية - *" Or
                               TDataRc.Fields("SCommand").Value Like "Expenses - *" Or
                               TDataRc.Fields("SCommand").Value Like "حوالات الفاتورة - *" Or
                               TDataRc.Fields("SCommand").Value Like "Invoice Transfers - *" Or
                               TDataRc.Fields("SCommand").Value Like "أقساط الفاتورة - *" Or
                               TDataRc.Fields("SCommand").Value Like "Invoice Installments - *" Or
                               TDataRc.Fields("SCommand").Value = "تجميع الفواتير" Or
                               TDataRc.Fields("SCommand").Value = "Invoices Collecting" Then Tools = False
                            If (TDataRc.Fields("CommandType").Value = "Insert" Or TDataRc.Fields("CommandType").Value = "Update") And Tools Then
                                '5-------------------------------------------------------
                                Select Case HCodeInv
                                    Case 10, 18, 19, 20, 21, 22, 23, 24, 28
                                        If TDataRc.Fields("SCommand").Value Like "قيد مصاريف - *" Or TDataRc.Fields("SCommand").Value Like "Expenses Voucher - *" Then
                                            AddAccountsBalance()
                                        Else
                                            AddAccountsBalance()
                                            AddItermsBalance()
                                        End If
                                    Case 11, 12, 13, 15, 25, 26, 27, 32, 33, 34
                                        AddAccountsBalance()
                                    Case 14
                                        AddMovesBalance()
                                        AddAccountsBalance()
                                End Select
                                '5-------------------------------------------------------
                            Else
                                ' Otherwise, a kind from 38 to 99 other than 41 raises ReStr, so
                                ' the user is told once at the end of the pass.
                                If HCodeInv >= 38 And HCodeInv < 100 And HCodeInv <> 41 Then ReStr = True
                            End If
                            '4-------------------------------------------------------
                            TDataRc.MoveFirst()
                            ' Back to the closing row at position i, so the marking below applies
                            ' to it.
                            TDataRc.Move(i)
                            '4-------------------------------------------------------
                        End If
                        TDataRc.Fields("LastTime").Value = "حذف"
                        i = i + 1
                        TDataRc.Update()
                        TDataRc.MoveNext()
                        frmMain.Bar1.Value = i
                        Application.DoEvents()
                        ' Leaves the inner loop after the closing row; without a closing row, the
                        ' loop runs to the end of the package.
                        If Rc = -1 Then Exit Do
                        '3-------------------------------------------------------
                    Loop
                    '2-------------------------------------------------------
                Else
                    '2-------------------------------------------------------
                    TDataRc.Fields("LastTime").Value = "حذف"
                    i = i + 1
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    '2-------------------------------------------------------
                End If
                '1-------------------------------------------------------
                frmMain.Bar1.Value = i
                Application.DoEvents()
            Loop
            ProcessingData = True
        Catch ex As Exception
            ' An error anywhere aborts the package. Close_Exception closes OCn and the ADODB
            ' objects, and reports the message with the block Number held in Group.
            Close_Exception(WithMassage, ex.Message & " " & Group)
            ProcessingData = False
        End Try
        ' After a database switch, the original data name and connection are restored and
        ' DataBase.Mdb is reopened on OCn, on success and on failure alike.
        If OpenData Then
            DataName = tDataName
            GeneralConnection(DataName, False)
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        End If
    End Function
    ''' <summary>
    ''' Copies row Y of a loaded DS table into the matching buffer array, one column per fixed slot,
    ''' converting flags with CBool and dates with CDate. Everything else stays as text, and callers
    ''' convert it with Val when they compute.
    ''' </summary>
    Private Sub Read_To_Memory(S As String, Y As Integer)
        Select Case S
            Case "ACC_D"
                ACC_D(1) = CDate(DS.Tables("ACC_D").Rows(Y)("Date").ToString)
                ACC_D(2) = DS.Tables("ACC_D").Rows(Y)("NumB").ToString
                ACC_D(3) = DS.Tables("ACC_D").Rows(Y)("NumRec").ToString
                ACC_D(4) = DS.Tables("ACC_D").Rows(Y)("Maden").ToString
                ACC_D(5) = DS.Tables("ACC_D").Rows(Y)("Daen").ToString
                ACC_D(6) = DS.Tables("ACC_D").Rows(Y)("Betwen").ToString
                ACC_D(7) = DS.Tables("ACC_D").Rows(Y)("Money").ToString
                ACC_D(8) = DS.Tables("ACC_D").Rows(Y)("RMoney").ToString
                ACC_D(9) = DS.Tables("ACC_D").Rows(Y)("SolM").ToString
                ACC_D(10) = DS.Tables("ACC_D").Rows(Y)("NumCodeD").ToString
                ACC_D(11) = DS.Tables("ACC_D").Rows(Y)("CodeD").ToString
                ACC_D(12) = DS.Tables("ACC_D").Rows(Y)("NameD").ToString
                ACC_D(13) = DS.Tables("ACC_D").Rows(Y)("Note").ToString
                ACC_D(14) = CBool(DS.Tables("ACC_D").Rows(Y)("Abeer").ToString)
                ACC_D(15) = CBool(DS.Tables("ACC_D").Rows(Y)("SP").ToString)
                ACC_D(16) = CBool(DS.Tables("ACC_D").Rows(Y)("Audit").ToString)
                ACC_D(17) = CBool(DS.Tables("ACC_D").Rows(Y)("Send").ToString)
                ACC_D(18) = DS.Tables("ACC_D").Rows(Y)("SSend").ToString
            Case "ACC_E"
                ACC_E(1) = DS.Tables("ACC_E").Rows(Y)("Num").ToString
                ACC_E(2) = DS.Tables("ACC_E").Rows(Y)("Money").ToString
                ACC_E(3) = DS.Tables("ACC_E").Rows(Y)("RMoney").ToString
                ACC_E(4) = DS.Tables("ACC_E").Rows(Y)("SolM").ToString
                ACC_E(5) = DS.Tables("ACC_E").Rows(Y)("NumCode").ToString
                ACC_E(6) = DS.Tables("ACC_E").Rows(Y)("Code").ToString
                ACC_E(7) = DS.Tables("ACC_E").Rows(Y)("Name").ToString
                ACC_E(8) = DS.Tables("ACC_E").Rows(Y)("Maden").ToString
                ACC_E(9) = DS.Tables("ACC_E").Rows(Y)("Daen").ToString
                ACC_E(10) = DS.Tables("ACC_E").Rows(Y)("Note").ToString
                ACC_E(11) = CBool(DS.Tables("ACC_E").Rows(Y)("Abeer").ToString)
                ACC_E(12) = DS.Tables("ACC_E").Rows(Y)("SNumInv").ToString
                ACC_E(13) = DS.Tables("ACC_E").Rows(Y)("NumInv").ToString
                ACC_E(14) = DS.Tables("ACC_E").Rows(Y)("SNumDoc").ToString
                ACC_E(15) = DS.Tables("ACC_E").Rows(Y)("NumDoc").ToString
                ACC_E(16) = DS.Tables("ACC_E").Rows(Y)("Type").ToString
                ACC_E(17) = DS.Tables("ACC_E").Rows(Y)("NCustomer").ToString
                ACC_E(18) = DS.Tables("ACC_E").Rows(Y)("CCode").ToString
                ACC_E(19) = DS.Tables("ACC_E").Rows(Y)("Customer").ToString
                ACC_E(20) = CDate(DS.Tables("ACC_E").Rows(Y)("Date").ToString)
            Case "Stock_F"
                Stock_F(1) = CDate(DS.Tables("Stock_F").Rows(Y)("Date").ToString)
                Stock_F(2) = DS.Tables("Stock_F").Rows(Y)("NumB").ToString
                Stock_F(3) = DS.Tables("Stock_F").Rows(Y)("NumOrder").ToString
                Stock_F(4) = DS.Tables("Stock_F").Rows(Y)("Total").ToString
                Stock_F(5) = DS.Tables("Stock_F").Rows(Y)("SolNet").ToString
                Stock_F(6) = DS.Tables("Stock_F").Rows(Y)("SolH").ToString
                Stock_F(7) = DS.Tables("Stock_F").Rows(Y)("SolOther").ToString
                Stock_F(8) = DS.Tables("Stock_F").Rows(Y)("SolD").ToString
                Stock_F(9) = DS.Tables("Stock_F").Rows(Y)("SolPay").ToString
                Stock_F(10) = DS.Tables("Stock_F").Rows(Y)("SolRet").ToString
                Stock_F(11) = DS.Tables("Stock_F").Rows(Y)("MVAT").ToString
                Stock_F(12) = DS.Tables("Stock_F").Rows(Y)("Discount").ToString
                Stock_F(13) = DS.Tables("Stock_F").Rows(Y)("Money").ToString
                Stock_F(14) = DS.Tables("Stock_F").Rows(Y)("RMoney").ToString
                Stock_F(15) = DS.Tables("Stock_F").Rows(Y)("SolM").ToString
                Stock_F(16) = DS.Tables("Stock_F").Rows(Y)("NumCode").ToString
                Stock_F(17) = DS.Tables("Stock_F").Rows(Y)("Code").ToString
                Stock_F(18) = DS.Tables("Stock_F").Rows(Y)("Name").ToString
                Stock_F(19) = DS.Tables("Stock_F").Rows(Y)("NCustomer").ToString
                Stock_F(20) = DS.Tables("Stock_F").Rows(Y)("CCode").ToString
                Stock_F(21) = DS.Tables("Stock_F").Rows(Y)("Customer").ToString
                Stock_F(22) = DS.Tables("Stock_F").Rows(Y)("TSale").ToString
                Stock_F(23) = DS.Tables("Stock_F").Rows(Y)("TSaleE").ToString
                Stock_F(24) = DS.Tables("Stock_F").Rows(Y)("TPay").ToString
                Stock_F(25) = DS.Tables("Stock_F").Rows(Y)("TPayE").ToString
                Stock_F(26) = DS.Tables("Stock_F").Rows(Y)("PayTime").ToString
                Stock_F(27) = DS.Tables("Stock_F").Rows(Y)("Note").ToString
                Stock_F(28) = DS.Tables("Stock_F").Rows(Y)("SalesMan").ToString
                Stock_F(29) = CBool(DS.Tables("Stock_F").Rows(Y)("Audit").ToString)
                Stock_F(30) = CBool(DS.Tables("Stock_F").Rows(Y)("SP").ToString)
                Stock_F(31) = CBool(DS.Tables("Stock_F").Rows(Y)("Send").ToString)
                Stock_F(32) = DS.Tables("Stock_F").Rows(Y)("SSend").ToString
                Stock_F(33) = DS.Tables("Stock_F").Rows(Y)("Pay").ToString
                Stock_F(34) = DS.Tables("Stock_F").Rows(Y)("PayE").ToString
                Stock_F(35) = DS.Tables("Stock_F").Rows(Y)("Payment").ToString
                Stock_F(36) = DS.Tables("Stock_F").Rows(Y)("CPay").ToString
                Stock_F(37) = CDate(DS.Tables("Stock_F").Rows(Y)("FPay").ToString)
            Case "Stock_G"
                Stock_G(1) = DS.Tables("Stock_G").Rows(Y)("Num").ToString
                Stock_G(2) = DS.Tables("Stock_G").Rows(Y)("Stock").ToString
                Stock_G(3) = DS.Tables("Stock_G").Rows(Y)("SGroup").ToString
                Stock_G(4) = DS.Tables("Stock_G").Rows(Y)("NumCode").ToString
                Stock_G(5) = DS.Tables("Stock_G").Rows(Y)("Code").ToString
                Stock_G(6) = DS.Tables("Stock_G").Rows(Y)("Name").ToString
                Stock_G(7) = DS.Tables("Stock_G").Rows(Y)("Serial").ToString
                Stock_G(8) = DS.Tables("Stock_G").Rows(Y)("BarCode").ToString
                Stock_G(9) = DS.Tables("Stock_G").Rows(Y)("Note").ToString
                Stock_G(10) = DS.Tables("Stock_G").Rows(Y)("Mensure").ToString
                Stock_G(11) = DS.Tables("Stock_G").Rows(Y)("Color").ToString
                Stock_G(12) = CDate(DS.Tables("Stock_G").Rows(Y)("Date1").ToString)
                Stock_G(13) = CDate(DS.Tables("Stock_G").Rows(Y)("Date2").ToString)
                Stock_G(14) = DS.Tables("Stock_G").Rows(Y)("Type").ToString
                Stock_G(15) = DS.Tables("Stock_G").Rows(Y)("TypeE").ToString
                Stock_G(16) = DS.Tables("Stock_G").Rows(Y)("Discount").ToString
                Stock_G(17) = DS.Tables("Stock_G").Rows(Y)("VAT").ToString
                Stock_G(18) = DS.Tables("Stock_G").Rows(Y)("Qty").ToString
                Stock_G(19) = DS.Tables("Stock_G").Rows(Y)("UPrice").ToString
                Stock_G(20) = DS.Tables("Stock_G").Rows(Y)("Total").ToString
                Stock_G(21) = DS.Tables("Stock_G").Rows(Y)("TVAT").ToString
                Stock_G(22) = DS.Tables("Stock_G").Rows(Y)("SolRet").ToString
                Stock_G(23) = CBool(DS.Tables("Stock_G").Rows(Y)("Gather").ToString)
        End Select
    End Sub
    ''' <summary>
    ''' Posts the account balances of the ACC_E line in memory against its ACC_D header. This
    ''' happens when the header's Send flag is set and the line has a Code. A non-zero Maden posts
    ''' Maden with flag True on the line's Code and flag False on the header's CodeD; a zero Maden
    ''' posts Daen with the flags swapped. CCode gets Make_HR_A on the line's side for NCustomer 0
    ''' or 2, and on the CodeD side (only when there is a CodeD) for 1 or 2, so NCustomer 2 posts
    ''' both.
    ''' </summary>
    Private Sub UpDate_ACC_AB()
        On Error Resume Next
        If RMoney10 = True And ACC_E(6) <> "" Then
            If ACC_E(18) <> "" And (Val(ACC_E(17)) = 0 Or Val(ACC_E(17)) = 2) Then
                If Val(ACC_E(8)) <> 0 Then
                    Make_HR_A(Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(18), T_UUID, CDate(ACC_E(20)))
                Else
                    Make_HR_A(Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(18), T_UUID, CDate(ACC_E(20)))
                End If
            End If
            If Val(ACC_E(8)) <> 0 Then
                Make_HR(Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(6), T_UUID, CDate(ACC_E(20)))
                If ACC_D(11) <> "" Then
                    Make_HR(Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), False, ACC_D(11), T_UUID, CDate(ACC_E(20)))
                    If ACC_E(18) <> "" And (Val(ACC_E(17)) = 1 Or Val(ACC_E(17)) = 2) Then
                        Make_HR_A(Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(18), T_UUID, CDate(ACC_E(20)))
                    End If
                End If
                ' Ins_To_Pay runs with direction 1, except for InvCode 7 and ReturnDoc lines;
                ' RemoveAccountsBalance makes the same call with -1.
                If InvCode <> 7 And ACC_E(3) <> "ReturnDoc" Then Ins_To_Pay(Val(ACC_E(8)), Val(ACC_E(16)), ACC_E(15), False, Val(ACC_E(4)), ACC_E(5), T_UUID, CDate(ACC_E(20)), 1)
            Else
                Make_HR(Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(6), T_UUID, CDate(ACC_E(20)))
                If ACC_D(11) <> "" Then
                    Make_HR(Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), True, ACC_D(11), T_UUID, CDate(ACC_E(20)))
                    If ACC_E(18) <> "" And (Val(ACC_E(17)) = 1 Or Val(ACC_E(17)) = 2) Then
                        Make_HR_A(Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(18), T_UUID, CDate(ACC_E(20)))
                    End If
                End If
                If InvCode <> 7 And ACC_E(3) <> "ReturnDoc" Then Ins_To_Pay(Val(ACC_E(9)), Val(ACC_E(16)), ACC_E(15), True, Val(ACC_E(4)), ACC_E(5), T_UUID, CDate(ACC_E(20)), 1)
            End If
        End If
        ' Return documents are handled even without the Send flag. A ReturnDoc line of Type 1 with
        ' SNumDoc and SNumInv calls Return_Documets with -1 here, and with 1 on removal.
        If ACC_E(3) = "ReturnDoc" And Val(ACC_E(16)) = 1 And ACC_E(14) <> "" And ACC_E(12) <> "" Then
            Return_Documets(ACC_E(15), ACC_E(5), -1)
        End If
    End Sub
    ''' <summary>
    ''' Posts the item balance of one Stock_G line of the Stock_F document in memory.
    ''' Users_Check(11) chooses between each call and its '11' form, which also receives the Serial
    ''' text before the first '*' (12 from '12*A'). Lines whose TypeE is not 'X' post through
    ''' Add_Items_Balance for CodeInv up to 10, 16 to 18, 38 and 39, with Total minus TVAT rounded
    ''' to Users_Digits (115 and 15 give 100).
    ''' </summary>
    Private Sub UpDate_Stock_AB()
        On Error Resume Next
        If Stock_G(5) <> "" Then
            If Users_Check(11) And Stock_G(15) <> "X" And (CodeInv <= 10 Or (CodeInv >= 16 And CodeInv <= 18) Or CodeInv = 38 Or CodeInv = 39) Then
                Add_Items_Balance(CodeInv, Stock_F(13), Val(Stock_F(15)), Stock_F(14), Send, Stock_G(5), Stock_G(14), Val(Stock_G(18)), Val(Stock_G(19)), Math.Round(Val(Stock_G(20)) - Val(Stock_G(21)), Users_Digits), SolRet, T_UUID, CDate(Stock_F(1)), Val(Stock_F(4)), Val(Stock_F(7)), Val(Stock_F(6)), Val(Stock_F(11)))
            ElseIf Users_Check(11) = False And Stock_G(15) <> "X" And (CodeInv <= 10 Or (CodeInv >= 16 And CodeInv <= 18) Or CodeInv = 38 Or CodeInv = 39) Then
                Add_Items_Balance11(CodeInv, Stock_F(13), Val(Stock_F(15)), Stock_F(14), Send, Stock_G(5), Stock_G(14), Val(Stock_G(18)), Val(Stock_G(19)), Math.Round(Val(Stock_G(20)) - Val(Stock_G(21)), Users_Digits), SolRet, T_UUID, CDate(Stock_F(1)), Val(Stock_F(4)), Val(Stock_F(7)), Val(Stock_F(6)), Val(Stock_F(11)), Val(Mid(Stock_G(7), 1, Stock_G(7).IndexOf("*"))))
            Else
                ' Because And binds tighter than Or, this gather case covers CodeInv below 10
                ' except 0, 2 and 4, CodeInv 16 when the line's VAT is 0, and CodeInv 39. The
                ' StockAB UUID of the line's Code is looked up for it.
                If Users_Check(11) And Stock_G(15) = "X" And (CodeInv <> 0 And CodeInv <> 2 And CodeInv <> 4 And CodeInv < 10 Or (CodeInv = 16 And Val(Stock_G(17)) = 0) Or CodeInv = 39) Then
                    Read_To_DataSet("SELECT [UUID] FROM [StockAB] Where [Code] = '" & Stock_G(5) & "'", "StockAB", DS)
                    Add_Items_Gather(T_UUID, CodeInv, NoInv, NumInv, Stock_F(13), Val(Stock_F(15)), Stock_F(14), Send, DS.Tables("StockAB").Rows(0)("UUID").ToString, Stock_G(2), Stock_G(14), Val(Stock_G(18)), Stock_G(23), Val(Stock_G(20)), False, CDate(Stock_F(1)), Stock_G(4), Stock_G(12), Stock_G(13))
                    DS.Tables("StockAB").Clear()
                ElseIf Users_Check(11) = False And Stock_G(15) = "X" And (CodeInv <> 0 And CodeInv <> 2 And CodeInv <> 4 And CodeInv < 10 Or (CodeInv = 16 And Val(Stock_G(17)) = 0) Or CodeInv = 39) Then
                    Read_To_DataSet("SELECT [UUID] FROM [StockAB] Where [Code] = '" & Stock_G(5) & "'", "StockAB", DS)
                    Add_Items_Gather11(T_UUID, CodeInv, NoInv, NumInv, Stock_F(13), Val(Stock_F(15)), Stock_F(14), Send, DS.Tables("StockAB").Rows(0)("UUID").ToString, Stock_G(2), Stock_G(14), Val(Stock_G(18)), Stock_G(23), Val(Stock_G(20)), False, CDate(Stock_F(1)), Stock_G(4), Val(Mid(Stock_G(7), 1, Stock_G(7).IndexOf("*"))), Stock_G(12), Stock_G(13))
                    DS.Tables("StockAB").Clear()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reverses the account postings of the ACC_E lines that a pending DELETE will remove. It uses
    ''' the same calls as UpDate_ACC_AB with negated amounts, except that Ins_To_Pay keeps the
    ''' positive amount and takes -1. Runs only when the history row's Send is true. The first
    ''' line's E_UUID locates the ACC_D header, whose Code becomes InvCode.
    ''' </summary>
    Private Sub RemoveAccountsBalance(SWhere As String)
        On Error Resume Next
        If TDataRc.Fields("Send").Value Then
            Read_To_DataSet("SELECT * FROM [ACC_E]" & SWhere & " Order By [Num]", "ACC_E", DS)
            If DS.Tables("ACC_E").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_E").Rows(0)("E_UUID").ToString
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                Read_To_Memory("ACC_D", 0)
                InvCode = DS.Tables("ACC_D").Rows(0)("Code").ToString
                For X = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    Read_To_Memory("ACC_E", X)
                    If Val(ACC_E(8)) <> 0 Then
                        Make_HR(-Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(6), T_UUID, CDate(ACC_E(20)))
                        If ACC_E(18) <> "" And (Val(ACC_E(17)) = 0 Or Val(ACC_E(17)) = 2) Then
                            Make_HR_A(-Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(18), T_UUID, CDate(ACC_E(20)))
                        End If
                        If ACC_D(11) <> "" Then
                            Make_HR(-Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), False, ACC_D(11), T_UUID, CDate(ACC_E(20)))
                            If ACC_E(18) <> "" And (Val(ACC_E(17)) = 1 Or Val(ACC_E(17)) = 2) Then
                                Make_HR_A(-Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(18), T_UUID, CDate(ACC_E(20)))
                            End If
                        End If
                        If InvCode <> 7 And ACC_E(3) <> "ReturnDoc" Then Ins_To_Pay(Val(ACC_E(8)), Val(ACC_E(16)), ACC_E(15), False, Val(ACC_E(4)), ACC_E(5), T_UUID, CDate(ACC_E(20)), -1)
                    Else
                        Make_HR(-Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(6), T_UUID, CDate(ACC_E(20)))
                        If ACC_E(18) <> "" And (Val(ACC_E(17)) = 0 Or Val(ACC_E(17)) = 2) Then
                            Make_HR_A(-Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(18), T_UUID, CDate(ACC_E(20)))
                        End If
                        If ACC_D(11) <> "" Then
                            Make_HR(-Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), True, ACC_D(11), T_UUID, CDate(ACC_E(20)))
                            If ACC_E(18) <> "" And (Val(ACC_E(17)) = 1 Or Val(ACC_E(17)) = 2) Then
                                Make_HR_A(-Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(18), T_UUID, CDate(ACC_E(20)))
                            End If
                        End If
                        If InvCode <> 7 And ACC_E(3) <> "ReturnDoc" Then Ins_To_Pay(Val(ACC_E(9)), Val(ACC_E(16)), ACC_E(15), True, Val(ACC_E(4)), ACC_E(5), T_UUID, CDate(ACC_E(20)), -1)
                    End If
                    If ACC_E(3) = "ReturnDoc" And Val(ACC_E(16)) = 1 And ACC_E(14) <> "" And ACC_E(12) <> "" Then
                        Return_Documets(ACC_E(15), ACC_E(5), 1)
                    End If
                Next
            End If
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Reverses item balances of the Stock_G lines that a pending DELETE will remove, for document
    ''' kinds 0 to 10, 16 to 18, 38 and 39. Lines not marked 'X', and 'X' lines of kind 18, go
    ''' through Remove_Items_Balance, and other 'X' lines go through Remove_Items_Gather. The '11'
    ''' forms take Val(Serial), which stops at the first non-numeric character and so matches the
    ''' prefix used when posting.
    ''' </summary>
    Private Sub RemoveItemsBalance(SWhere As String)
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_G]" & SWhere & " Order By [Num]", "Stock_G", DS)
        If DS.Tables("Stock_G").Rows.Count > 0 Then
            T_UUID = DS.Tables("Stock_G").Rows(0)("G_UUID").ToString
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID & "'", "Stock_F", DS)
            Read_To_Memory("Stock_F", 0)
            CodeInv = DS.Tables("Stock_F").Rows(0)("CodeInv").ToString
            Send = DS.Tables("Stock_F").Rows(0)("Send").ToString
            If (CodeInv >= 0 And CodeInv <= 10) Or (CodeInv >= 16 And CodeInv <= 18) Or (CodeInv >= 38 And CodeInv <= 39) Then
                For X = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    Read_To_Memory("Stock_G", X)
                    If (Stock_G(15) = "X" And CodeInv = 18) Or Stock_G(15) <> "X" Then
                        If Users_Check(11) Then
                            Remove_Items_Balance(CodeInv, Val(Stock_G(17)), Stock_F(13), Val(Stock_F(15)), Stock_F(14), Val(Stock_F(4)), Val(Stock_F(5)), Val(Stock_F(7)), Val(Stock_F(6)), Val(Stock_F(11)), Send, Stock_G(5), Stock_G(14), Val(Stock_G(18)), Val(Stock_G(20)) - Val(Stock_G(21)), Val(Stock_G(22)), T_UUID)
                        Else
                            Remove_Items_Balance11(CodeInv, Val(Stock_G(17)), Stock_F(13), Val(Stock_F(15)), Stock_F(14), Val(Stock_F(4)), Val(Stock_F(5)), Val(Stock_F(7)), Val(Stock_F(6)), Val(Stock_F(11)), Send, Stock_G(5), Stock_G(14), Val(Stock_G(18)), Val(Stock_G(20)) - Val(Stock_G(21)), Val(Stock_G(22)), T_UUID, Val(Stock_G(7)))
                        End If
                    Else
                        If Users_Check(11) Then
                            Remove_Items_Gather(CodeInv, Stock_F(13), Val(Stock_F(15)), Send, Stock_G(5), Stock_G(14), Val(Stock_G(18)), Val(Stock_G(20)), Stock_G(23), T_UUID)
                        Else
                            Remove_Items_Gather11(CodeInv, Stock_F(13), Val(Stock_F(15)), Send, Stock_G(5), Stock_G(14), Val(Stock_G(18)), Val(Stock_G(20)), Stock_G(23), T_UUID, Val(Stock_G(7)))
                        End If
                    End If
                Next
            End If
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Reverses document movements for kind 14, only when the history row's Send is true. Each
    ''' ACC_T line being deleted calls Remove_Doc_Balance with the CodeInv and SolM of its ACC_S
    ''' header, which is found through the first line's T_UUID.
    ''' </summary>
    Private Sub RemoveMovesBalance(SWhere As String)
        On Error Resume Next
        If TDataRc.Fields("Send").Value = True And HCodeInv = 14 Then
            Read_To_DataSet("SELECT * FROM [ACC_T]" & SWhere & " Order By [Num]", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_T").Rows(0)("T_UUID").ToString
                Read_To_DataSet("SELECT * FROM [ACC_S] Where [UUID] = '" & T_UUID & "'", "ACC_S", DS)
                For X = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Remove_Doc_Balance(Val(DS.Tables("ACC_S").Rows(0)("CodeInv").ToString), Val(DS.Tables("ACC_S").Rows(0)("SolM").ToString), Val(DS.Tables("ACC_T").Rows(X)("Amount").ToString), DS.Tables("ACC_T").Rows(X)("NumDoc").ToString, DS.Tables("ACC_T").Rows(X)("Note").ToString)
                Next
            End If
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds account balances for the document whose UUID is T_UUID. For kind 33, T_UUID is
    ''' replaced with the Emp_B row's NumRec2, the UUID of its linked ACC_D. Expenses vouchers post
    ''' only the ACC_E lines with RMoney 'Expenses', kinds 18 and above post only the other lines,
    ''' and lower kinds post every line.
    ''' </summary>
    Private Sub AddAccountsBalance()
        On Error Resume Next
        If HCodeInv = 33 Then
            Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & T_UUID & "'", "Emp_B", DS)
            If DS.Tables("Emp_B").Rows.Count > 0 Then
                T_UUID = DS.Tables("Emp_B").Rows(0)("NumRec2").ToString
            End If
        End If
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
        If DS.Tables("ACC_D").Rows.Count > 0 Then
            Read_To_Memory("ACC_D", 0)
            NoInv = DS.Tables("ACC_D").Rows(0)("NoInv").ToString
            NumInv = DS.Tables("ACC_D").Rows(0)("NumRec").ToString
            InvCode = DS.Tables("ACC_D").Rows(0)("Code").ToString
            RMoney10 = DS.Tables("ACC_D").Rows(0)("Send").ToString
            If TDataRc.Fields("SCommand").Value Like "قيد مصاريف - *" Or TDataRc.Fields("SCommand").Value Like "Expenses Voucher - *" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & T_UUID & "' And RMoney = 'Expenses' Order By Num", "ACC_E", DS)
            ElseIf HCodeInv >= 18 Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & T_UUID & "' And RMoney <> 'Expenses' Order By Num", "ACC_E", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & T_UUID & "' Order By Num", "ACC_E", DS)
            End If
            For X = 0 To DS.Tables("ACC_E").Rows.Count - 1
                Read_To_Memory("ACC_E", X)
                UpDate_ACC_AB()
            Next
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Rebuilds item balances. It loads the Stock_F header into memory with its NoInv, NumInv,
    ''' CodeInv and Send, then posts each Stock_G line in Num order through UpDate_Stock_AB.
    ''' </summary>
    Private Sub AddItermsBalance()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Read_To_Memory("Stock_F", 0)
            NoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
            NumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0)("CodeInv").ToString
            Send = DS.Tables("Stock_F").Rows(0)("Send").ToString
            Read_To_DataSet("SELECT * FROM [Stock_G] Where G_UUID = '" & T_UUID & "' Order By Num", "Stock_G", DS)
            For X = 0 To DS.Tables("Stock_G").Rows.Count - 1
                Read_To_Memory("Stock_G", X)
                UpDate_Stock_AB()
            Next
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Only document-movement headers whose ACC_S row has Send set post anything. Each ACC_T line
    ''' calls Add_Doc_Balance with the header's date, SolM, CodeInv and Code2 plus the ACC_A name of
    ''' Code2. That name lookup is cleared per line, so row 0 is always the current one.
    ''' </summary>
    Private Sub AddMovesBalance()
        On Error Resume Next
        If TDataRc.Fields("SCommand").Value Like "حركة مستندات - *" Or TDataRc.Fields("SCommand").Value Like "Documents Movement - *" Then
            Read_To_DataSet("SELECT * FROM [ACC_S] Where [UUID] = '" & T_UUID & "'", "ACC_S", DS)
            If DS.Tables("ACC_S").Rows.Count > 0 Then
                If DS.Tables("ACC_S").Rows(0)("Send").ToString Then
                    Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '" & T_UUID & "' Order By Num", "ACC_T", DS)
                    For X = 0 To DS.Tables("ACC_T").Rows.Count - 1
                        Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & DS.Tables("ACC_S").Rows(0)("Code2").ToString & "'", "ACC_A", DS)
                        Add_Doc_Balance(DS.Tables("ACC_S").Rows(0)("CodeInv").ToString, CDate(DS.Tables("ACC_S").Rows(0)("Date").ToString), CDbl(DS.Tables("ACC_S").Rows(0)("SolM").ToString), CDbl(DS.Tables("ACC_T").Rows(X)("Amount").ToString), DS.Tables("ACC_S").Rows(0)("UUID").ToString, DS.Tables("ACC_S").Rows(0)("Code2").ToString, DS.Tables("ACC_A").Rows(0)("Name").ToString, DS.Tables("ACC_T").Rows(X)("Note").ToString, DS.Tables("ACC_T").Rows(X)("NumDoc").ToString)
                        DS.Tables("ACC_A").Clear()
                    Next
                End If
            End If
            DS.Clear()
        End If
    End Sub
    '###################################################################################################################################
    Private Function Fix_Where(SSCommand As String) As String
        ' Cuts a command down to its where clause, keeping the leading space. IndexOf is
        ' zero-based and Mid one-based, so adding 1 lands on the space. In 'DELETE FROM [ACC_E]
        ' Where [Num] = 3', IndexOf gives 19 and the result ' Where [Num] = 3' appends directly
        ' after a table name. The match is case-sensitive; with no ' Where ', the start is 0,
        ' which Mid rejects with an ArgumentException.
        Return Mid(SSCommand, SSCommand.IndexOf(" Where ") + 1, Len(SSCommand))
    End Function
    ''' <summary>
    ''' Returns False only when an Insert or Zatca record with this UUID already exists; an empty
    ''' UUID, an unmapped kind or a failing query (On Error Resume Next) leave True. For an Update
    ''' whose target is missing, it creates empty records with Add_Empty_Rec, keeping HistoryVer off
    ''' meanwhile, so the following UPDATE statements find rows.
    ''' </summary>
    Private Function Check_Command(CommandType As String, SCommand As String, UUID As String) As Boolean
        On Error Resume Next
        Dim Tabl As String = ""
        Check_Command = True
        If UUID = "" Then Exit Function
        ' Maps the document kind to the table holding its UUID. Kind 7 is checked only with an
        ' empty MasterKey2, and kind 31 only with a MasterKey1. Kinds outside the list leave Tabl
        ' empty and skip the Insert and Update checks.
        If HCodeInv = 1 Or HCodeInv = 2 Or HCodeInv = 3 Then
            Tabl = "ACC_A"
        ElseIf HCodeInv = 4 Or HCodeInv = 29 Then
            Tabl = "ACC_B"
        ElseIf HCodeInv = 5 Or HCodeInv = 103 Then
            Tabl = "Stock_A"
        ElseIf HCodeInv = 6 Then
            Tabl = "Stock_W"
        ElseIf HCodeInv = 7 And MasterKey2 = "" Then
            Tabl = "ACC_Y"
        ElseIf HCodeInv = 8 Then
            Tabl = "Stock_V"
        ElseIf HCodeInv = 9 Then
            Tabl = "ACC_Z"
        ElseIf HCodeInv = 10 Or (HCodeInv >= 18 And HCodeInv <= 27) Then
            Tabl = "Stock_F"
        ElseIf (HCodeInv >= 11 And HCodeInv <= 13) Or HCodeInv = 15 Then
            Tabl = "ACC_D"
        ElseIf HCodeInv = 14 Then
            If SCommand Like "حركة مستندات - *" Or SCommand Like "Documents Movement - *" Then
                Tabl = "ACC_S"
            Else
                Tabl = "ACC_K"
            End If
        ElseIf HCodeInv = 28 Then
            Tabl = "Stock_L"
        ElseIf HCodeInv = 30 Then
            Tabl = "Emp_S"
        ElseIf HCodeInv = 31 And MasterKey1 <> "" Then
            Tabl = "Emp_A"
        ElseIf HCodeInv >= 32 And HCodeInv <= 34 Then
            Tabl = "Emp_B"
        ElseIf HCodeInv = 35 Then
            Tabl = "Phones"
        ElseIf HCodeInv = 36 Or HCodeInv = 37 Then
            Tabl = "Employee"
        End If
        If CommandType = "Insert" And Tabl <> "" Then
            Read_To_DataSet("Select [UUID] From " & Tabl & " Where [UUID] = '" & UUID & "'", Tabl, DS)
            If DS.Tables(Tabl).Rows.Count > 0 Then Check_Command = False
            DS.Clear()
        ElseIf CommandType = "Zatca" And UUID <> "" Then
            Read_To_DataSet("Select H_UUID From [Stock_H] Where [H_UUID] = '" & UUID & "'", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then Check_Command = False
            DS.Clear()
        ElseIf CommandType = "Update" And Tabl <> "" Then
            '#####################################################################################################################################
            Read_To_DataSet("Select [UUID] From " & Tabl & " Where [UUID] = '" & UUID & "'", Tabl, DS)
            If DS.Tables(Tabl).Rows.Count = 0 Then
                '#####################################################################################################################################
                HistoryVer = False
                ' Kinds that post accounts also get an empty ACC_D with the same keys: 10, 18 to
                ' 22, 25, 27, 28, 32, 34 and 14. Kinds 7 and 31 reach this point only when the
                ' mapping above set a table, so their MasterKey conditions apply to creation as
                ' well.
                If HCodeInv = 1 Or HCodeInv = 2 Or HCodeInv = 3 Then
                    Add_Empty_Rec(10, "ACC_A", 0, MasterKey1, "", T_UUID)
                ElseIf HCodeInv = 4 Then
                    Add_Empty_Rec(19, "ACC_B", 0, MasterKey1, "", T_UUID)
                ElseIf HCodeInv = 5 Or HCodeInv = 103 Then
                    Add_Empty_Rec(1, "Stock_A", 0, MasterKey1, "", T_UUID)
                ElseIf HCodeInv = 6 Then
                    Add_Empty_Rec(17, "Stock_W", 0, MasterKey1, "", T_UUID)
                ElseIf HCodeInv = 7 Then
                    Add_Empty_Rec(16, "ACC_Y", 0, MasterKey1, "", T_UUID)
                ElseIf HCodeInv = 8 Then
                    Add_Empty_Rec(17, "Stock_V", 0, MasterKey1, "", T_UUID)
                ElseIf HCodeInv = 9 Then
                    Add_Empty_Rec(9, "ACC_Z", 0, MasterKey1, "", T_UUID)
                ElseIf (HCodeInv >= 11 And HCodeInv <= 13) Or HCodeInv = 15 Then
                    Add_Empty_Rec(12, "ACC_D", 0, MasterKey1, MasterKey2, T_UUID)
                ElseIf HCodeInv = 14 Then
                    If SCommand Like "حركة مستندات - *" Or SCommand Like "Documents Movement - *" Then
                        Add_Empty_Rec(5, "ACC_S", 0, MasterKey1, MasterKey2, T_UUID)
                    Else
                        Add_Empty_Rec(3, "ACC_K", 0, MasterKey1, MasterKey2, T_UUID)
                    End If
                    Add_Empty_Rec(25, "ACC_D", 0, MasterKey1, MasterKey2, T_UUID)
                ElseIf HCodeInv = 10 Or (HCodeInv >= 18 And HCodeInv <= 22) Or HCodeInv = 25 Or HCodeInv = 27 Then
                    Add_Empty_Rec(13, "Stock_F", 0, MasterKey1, MasterKey2, T_UUID)
                    Add_Empty_Rec(25, "ACC_D", 0, MasterKey1, MasterKey2, T_UUID)
                ElseIf HCodeInv = 23 Or HCodeInv = 24 Or HCodeInv = 26 Then
                    Add_Empty_Rec(13, "Stock_F", 0, MasterKey1, MasterKey2, T_UUID)
                ElseIf HCodeInv = 28 Then
                    Add_Empty_Rec(14, "Stock_L", 0, MasterKey1, MasterKey2, T_UUID)
                    Add_Empty_Rec(13, "Stock_F", 0, MasterKey1, MasterKey2, T_UUID)
                    Add_Empty_Rec(25, "ACC_D", 0, MasterKey1, MasterKey2, T_UUID)
                ElseIf HCodeInv = 29 Then
                    Add_Empty_Rec(19, "ACC_B", 0, MasterKey1, "", T_UUID)
                    Add_Empty_Rec(27, "Employee", 0, MasterKey1, "", T_UUID)
                ElseIf HCodeInv = 30 Then
                    Add_Empty_Rec(11, "Emp_S", 0, MasterKey1, "", T_UUID)
                ElseIf HCodeInv = 31 Then
                    ' Kind 31 passes MasterKey2 parsed as a date and reformatted with S_Date.
                    Add_Empty_Rec(7, "Emp_A", 0, MasterKey1, Format(CDate(MasterKey2), S_Date), T_UUID)
                ElseIf HCodeInv = 32 Or HCodeInv = 34 Then
                    Add_Empty_Rec(20, "Emp_B", 0, MasterKey1, MasterKey2, T_UUID)
                    Add_Empty_Rec(25, "ACC_D", 0, MasterKey1, MasterKey2, T_UUID)
                ElseIf HCodeInv = 33 Then
                    ' Kind 33 peeks two rows ahead. When that row targets ACC_E, the first
                    ' single-quoted literal in its SQL becomes the UUID of a new ACC_D. The cursor
                    ' moves back as many steps as it went forward, so ProcessingData's position
                    ' count stays valid.
                    Dim XQ As String()
                    Add_Empty_Rec(20, "Emp_B", 0, MasterKey1, MasterKey2, T_UUID)
                    TDataRc.MoveNext()
                    If TDataRc.EOF = False Then
                        TDataRc.MoveNext()
                        If TDataRc.EOF = False Then
                            If TDataRc.Fields("TableName").Value = "ACC_E" Then
                                XQ = TDataRc.Fields("SCommand").Value.ToString.Split("'")
                                Add_Empty_Rec(12, "ACC_D", 0, MasterKey1, MasterKey2, XQ(1))
                            End If
                        End If
                        TDataRc.MovePrevious()
                    End If
                    TDataRc.MovePrevious()
                ElseIf HCodeInv = 35 Then
                    Add_Empty_Rec(8, "Phones", 0, MasterKey1, MasterKey2, T_UUID)
                ElseIf HCodeInv = 36 Or HCodeInv = 37 Then
                    Add_Empty_Rec(21, "Employee", 0, MasterKey1, "", T_UUID)
                End If
                HistoryVer = True
            End If
            DS.Clear()
        End If
    End Function
End Module
