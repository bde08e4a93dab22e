' Opens, tests, creates, attaches and drops the program's databases, choosing each path from the
' shared DatabaseType value: 0 for a server catalog reached through SrvrConnectionString, 1 for a
' Jet file through OLE DB, 2 for a file attached to a local SQL Express instance, and, for the
' t-prefixed set only, 3 for SQLite. His_GeneralConnection first reads sync settings from the
' local DataBase.Mdb. It then opens the history database and, at login with sync on, scans this
' part's newest history rows for an unfinished upload. OldGeneralConnection opens a second
' database into the Old-prefixed objects. The Check_ functions reopen one connection each. All of
' these work on shared module-level connections, commands and readers, so each call reuses or
' replaces objects that other code also holds.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.IO
Imports System.Management
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports System.Windows.Forms.AxHost
Imports ADODB
Imports MySql.Data.MySqlClient
Partial Module MdlConnection
    '-----------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------
    '------------------------------------------ Old_DataBase ----------------------------------------
    '-----------------------------------------------------------------------------------------------

    '------------------------------------------ tDataBase ----------------------------------------
    '---------------------------------------------------------------------------------------------

    Public Sub His_GeneralConnection(ByVal Login As Boolean)

        ' Outside login, GetConnection is called before the history connections are reset; at
        ' login this step is skipped.
        If Login = False Then GetConnection()
        ' Both history connections are closed before any reopen, so whichever branch runs below
        ' starts from a closed connection.
        His_GSQLConnection.Close()
        His_AccessConnection.Close()

        ' PassGo takes the result of opening the local settings file. These reads sit before the
        ' Try, so an exception from them reaches the caller instead of the handler at the end.
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

        ' Only the first row of ConnectionHistory is read; it supplies the sync version, history
        ' path, part name, part code and sync time.
        Cmd.CommandText = "SELECT * FROM [ConnectionHistory]"
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        DR.Read()
        ServerSycVer = DR("SycVer")
        His_DataName = DR("HistoryPath")
        Syc_PartName = DR("PartName")
        Syc_PartCode = DR("PartCode")
        Syc_Time = DR("SycTime")
        DR.Close()
        OCn.Close()
        ' An empty stored part name falls back to the logged-in user's part, and the code is taken
        ' from the same source so name and code stay paired.
        If Syc_PartName = "" Then
            Syc_PartName = Users_PartName
            Syc_PartCode = Users_PartCode
        End If
        ' At login the history database is opened only when HistoryVer is already True; outside
        ' login the open is always attempted.
        If HistoryVer = False And Login = True Then Exit Sub
        ' For the server type the stored path is ignored and the fixed catalog name History is
        ' used.
        If DatabaseType = 0 Then His_DataName = "History"
        Try
            If DatabaseType = 0 Then
                ' The catalog is appended directly to SrvrConnectionString, so that string must
                ' already end with a separator. Unlike the Access branch, no new connection object
                ' is made and His_GSQLCmd.Connection isn't set, so that command keeps whatever
                ' connection it was bound to before.
                His_GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & His_DataName & ";"
                His_GSQLConnection.Open()
                His_GDR = Nothing
                His_GSQLCmd.CommandType = CommandType.Text
                ' CommandTimeout is in seconds, so history queries may run for about 16 minutes
                ' before timing out.
                His_GSQLCmd.CommandTimeout = 1000
            ElseIf DatabaseType = 1 Then
                ' A new connection object replaces the old one, so the shared command has to be
                ' rebound to it just below.
                His_AccessConnection = New OleDbConnection _
                    ("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & His_DataName & ";")
                His_AccessConnection.Open()
                His_AccessDR = Nothing
                His_AccessCmd.CommandType = CommandType.Text
                His_AccessCmd.Connection = His_AccessConnection
                His_AccessCmd.CommandTimeout = 1000
            ElseIf DatabaseType = 2 Then
                ' The file at His_DataName is attached to the local SQL Express instance with
                ' Windows authentication, and the Database name is derived from the same path by
                ' Safe_Datafile.
                His_GSQLConnection.ConnectionString = "Server=.\SQLExpress" & ";AttachDbFilename=" & His_DataName & ";Database=" & Safe_Datafile(His_DataName) & ";Trusted_Connection=Yes;"

                His_GSQLConnection.Open()
                His_GDR = Nothing
                His_GSQLCmd.CommandType = CommandType.Text
                His_GSQLCmd.CommandTimeout = 1000
            End If
            ' HistoryVer is set only after the open succeeded; an exception before this point goes
            ' to the Catch, which clears it.
            HistoryVer = True
            ' Read_History_Tables is called before any query below that uses HistoryTable or
            ' HistoryTableList.
            Read_History_Tables()
            ' The upload check runs only at login, with SycVer set and Check_Net(False) returning
            ' True.
            If Login And SycVer Then
                If Check_Net(False) = True Then
                    ' Number holds the highest history Number for this part. UpLoad becomes True
                    ' only when that maximum is above zero and unchanged after a two-second pause,
                    ' meaning no row for this part was added in between.
                    Dim Number As Int64 = 0
                    Dim UpLoad As Boolean = False
                    If DatabaseType = 1 Then
                        ' Single quotes in the part name are doubled for the SQL literal;
                        ' HistoryTable is spliced into the text as it is.
                        His_AccessCmd.CommandText = "SELECT Max([Number]) AS A FROM " & HistoryTable & " Where [PartName] = '" & Replace(Syc_PartName, "'", "''") & "'"
                        His_AccessDR = His_AccessCmd.ExecuteReader
                        If His_AccessDR.HasRows = True Then
                            His_AccessDR.Read()
                            If Not IsDBNull(His_AccessDR("A")) Then Number = His_AccessDR("A")
                        End If
                        If Number > 0 Then
                            His_AccessDR.Close()
                            ' The same command text is run again after the pause. For example, a
                            ' maximum of 5230 before and after gives UpLoad True, while 5231 on
                            ' the second read leaves it False and skips the scan.
                            Threading.Thread.Sleep(2000)
                            His_AccessDR = His_AccessCmd.ExecuteReader
                            His_AccessDR.Read()
                            If Number = His_AccessDR("A") Then
                                UpLoad = True
                            End If
                        End If
                        His_AccessDR.Close()
                    Else
                        His_GSQLCmd.CommandText = "SELECT Max([Number]) AS A FROM " & HistoryTable & " Where [PartName] = '" & Replace(Syc_PartName, "'", "''") & "'"
                        His_GDR = His_GSQLCmd.ExecuteReader
                        If His_GDR.HasRows = True Then
                            His_GDR.Read()
                            If Not IsDBNull(His_GDR("A")) Then Number = His_GDR("A")
                        End If
                        If Number > 0 Then
                            His_GDR.Close()
                            Threading.Thread.Sleep(2000)
                            His_GDR = His_GSQLCmd.ExecuteReader
                            His_GDR.Read()
                            If Number = His_GDR("A") Then
                                UpLoad = True
                            End If
                        End If
                        His_GDR.Close()
                    End If
                    ' Number and UpLoad are reused here: Number tracks the row the scan reaches,
                    ' and UpLoad records whether that row is flagged.
                    If UpLoad Then
                        Number = 0
                        UpLoad = False
                        If DatabaseType = 1 Then
                            ' Rows are walked newest first. The scan stops with UpLoad False at
                            ' the first row whose SCommand equals the fixed marker text, or with
                            ' UpLoad True at the first row whose SerialNo is 0. For example, rows
                            ' 5230 (SerialNo 3) then 5229 (SerialNo 0) stop at 5229 with Number
                            ' 5229. If no row matches, Number ends at the oldest row and UpLoad
                            ' stays False.
                            His_AccessCmd.CommandText = "SELECT * FROM " & HistoryTable & " Where PartName = '" & Replace(Syc_PartName, "'", "''") & "' Order By [Number] DESC"
                            His_AccessDR = His_AccessCmd.ExecuteReader
                            While His_AccessDR.Read
                                Number = His_AccessDR("Number")
                                If His_AccessDR("SCommand") = "انتهاء الأمر" Then
                                    Exit While
                                ElseIf His_AccessDR("SerialNo") = 0 Then
                                    UpLoad = True
                                    Exit While
                                End If
                            End While
                            If UpLoad Then
                                Dim TMessage As String = ""
                                ' The message fields come from the row where the scan stopped,
                                ' because the reader is still open and positioned on it.
                                TMessage &= LMessage(226) & vbCr & TAdditional05(His_AccessDR("CodeInv") + 71)
                                TMessage += vbCr & His_AccessDR("MasterKey2") & vbCr & His_AccessDR("MasterKey1")
                                TMessage += vbCr & "Database : " & His_AccessDR("TableName") & " : "
                                TMessage += His_AccessDR("LastDate") & " : " & His_AccessDR("LastTime")
                                TMessage &= vbCr & LMessage(227) & vbCr & LMessage(228)
                                MessageBox.Show(TMessage, STitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ' This replaces the shared His_AccessCmd with a new command,
                                ' without the CommandTimeout set above. Later callers use this
                                ' object. Every row of this part from the flagged one upward is
                                ' marked IsExport = 'E'.
                                His_AccessCmd = New OleDbCommand("Update " & HistoryTable & " Set IsExport = 'E' Where [PartName] = '" & Replace(Syc_PartName, "'", "''") & "' And [Number] >= " & Number, His_AccessConnection)
                                ' Check4 in Constants is set to True before the history rows are
                                ' marked.
                                UpDateData("Constants", "[Check4] = 'True'", "")
                                ' The reader is closed before ExecuteNonQuery because the update
                                ' command shares its connection with the open reader.
                                His_AccessDR.Close()
                                His_AccessCmd.ExecuteNonQuery()
                                HistoryNumber = 0
                                Close_Net()
                            Else
                                ' With no flagged row found, the reader is closed and the same
                                ' reset runs as in the flagged case.
                                His_AccessDR.Close()
                                HistoryNumber = 0
                                Close_Net()
                            End If
                        Else
                            ' This is the same newest-first scan as the Access branch, run through
                            ' the SQL objects.
                            His_GSQLCmd.CommandText = "SELECT * FROM " & HistoryTable & " Where PartName = '" & Replace(Syc_PartName, "'", "''") & "' Order By [Number] DESC"
                            His_GDR = His_GSQLCmd.ExecuteReader
                            While His_GDR.Read
                                Number = His_GDR("Number")
                                If His_GDR("SCommand") = "انتهاء الأمر" Then
                                    Exit While
                                ElseIf His_GDR("SerialNo") = 0 Then
                                    UpLoad = True
                                    Exit While
                                End If
                            End While
                            If UpLoad Then
                                Dim TMessage As String = ""
                                TMessage &= LMessage(226) & vbCr & TAdditional05(His_GDR("CodeInv") + 71)
                                TMessage += vbCr & His_GDR("MasterKey2") & vbCr & His_GDR("MasterKey1")
                                TMessage += vbCr & "Database : " & His_GDR("TableName") & " : "
                                TMessage += His_GDR("LastDate") & " : " & His_GDR("LastTime")
                                TMessage &= vbCr & LMessage(227) & vbCr & LMessage(228)
                                MessageBox.Show(TMessage, STitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ' As in the Access branch, this replaces the shared His_GSQLCmd
                                ' with a new command that lacks the 1000-second timeout. Later
                                ' callers use this object. Every row of the part from the flagged
                                ' Number upward is marked IsExport = 'E'.
                                His_GSQLCmd = New SqlCommand("Update " & HistoryTable & " Set IsExport = 'E' Where [PartName] = '" & Replace(Syc_PartName, "'", "''") & "' And [Number] >= " & Number, His_GSQLConnection)
                                UpDateData("Constants", "[Check4] = 'True'", "")
                                ' The reader is closed before the update runs on the same
                                ' connection.
                                His_GDR.Close()
                                His_GSQLCmd.ExecuteNonQuery()

                                HistoryNumber = 0
                                Close_Net()
                            Else
                                His_GDR.Close()
                                HistoryNumber = 0
                                Close_Net()
                            End If
                        End If
                        ' This runs whenever the two maxima matched, whether or not the scan found
                        ' a flagged row.
                        Check_For_Edit("", -1, False, False, Now.Date, "", 0, False, "", False)
                    End If

                End If

                ' This check runs only when both Users_EmpChk(17) and SycVer are set, independent
                ' of the network check above.
                If Users_EmpChk(17) And SycVer Then
                    Dim DRT As New DataTable
                    Read_To_His_DataTable("SELECT Max([Number]) AS A FROM " & HistoryTable, DRT)
                    If DRT.Rows.Count > 0 Then
                        ' Val on the ToString turns a DBNull maximum from an empty table into 0.
                        ' Above 1000000, a new table is created, named from the first list entry
                        ' plus the list length in five digits; for example, three entries give a
                        ' suffix of "_00003".
                        If Val(DRT.Rows(0)("A").ToString) > 1000000 Then
                            Create_Tables(HistoryTableList(0) & "_" & HistoryTableList.Length.ToString("00000"), 8)
                        End If
                    End If
                    DRT.Clear()
                End If


            End If
        Catch ex As Exception
            ' Any failure while opening or querying marks history as unavailable. The message is
            ' shown only at login.
            HistoryVer = False
            If Login Then MsgBox(LMessage(181), MsgBoxStyle.Exclamation, STitle)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the database given by GStr into the Old-prefixed objects. GStr is a catalog name for
    ''' type 0 and a file path for types 1 and 2. PassGo becomes True once the open succeeds. With
    ''' Oky set, PassGo drops back to False, with a message, when Constants has no row whose
    ''' UserName equals STitle. Any exception sets PassGo False, and its text is shown only when Oky
    ''' is set.
    ''' </summary>
    Public Sub OldGeneralConnection(ByVal GStr As String, ByVal Oky As Boolean)
        Try
            OldGSQLConnection.Close()
            OldAccessConnection.Close()
            If DatabaseType = 0 Then

                OldGSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & GStr & ";"
                OldGSQLConnection.Open()
                OldGDR = Nothing
                PassGo = True
                OldGSQLCmd.CommandType = CommandType.Text
                OldGSQLCmd.CommandTimeout = 1000
                If Oky Then
                    OldGSQLCmd.CommandText = "SELECT * FROM [Constants] Where [UserName] = '" & Replace(STitle, "'", "''") & "'"
                    OldGDR = OldGSQLCmd.ExecuteReader
                    If OldGDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    OldGDR.Close()
                End If
            ElseIf DatabaseType = 1 Then
                ' A new connection object is made here, so OldAccessCmd is rebound to it below,
                ' while the SQL branches keep the same object and only change its string.
                OldAccessConnection = New OleDbConnection _
                    ("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & GStr & ";")
                OldAccessConnection.Open()
                OldAccessDR = Nothing
                PassGo = True

                OldAccessCmd.CommandType = CommandType.Text
                OldAccessCmd.Connection = OldAccessConnection
                OldAccessCmd.CommandTimeout = 1000
                If Oky Then
                    OldAccessCmd.CommandText = "SELECT * FROM [Constants] Where [UserName] = '" & Replace(STitle, "'", "''") & "'"
                    OldAccessDR = OldAccessCmd.ExecuteReader
                    If OldAccessDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    OldAccessDR.Close()
                End If
            ElseIf DatabaseType = 2 Then
                ' Safe_Datafile derives the database name from the file path, as in the history
                ' connection.
                OldGSQLConnection.ConnectionString = "Server=.\SQLExpress" & ";AttachDbFilename=" _
                    & GStr & ";Database=" & Safe_Datafile(GStr) _
                    & ";Trusted_Connection=Yes;"

                OldGSQLConnection.Open()
                OldGDR = Nothing
                PassGo = True
                OldGSQLCmd.CommandType = CommandType.Text
                OldGSQLCmd.CommandTimeout = 1000
                If Oky Then
                    OldGSQLCmd.CommandText = "SELECT * FROM [Constants] Where [UserName] = '" & Replace(STitle, "'", "''") & "'"
                    OldGDR = OldGSQLCmd.ExecuteReader
                    If OldGDR.HasRows = False Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If
                    OldGDR.Close()
                End If
            End If
        Catch ex As Exception
            If Oky Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            PassGo = False
        End Try
    End Sub

    ''' <summary>
    ''' Close then Open forces a fresh open even when the connection is already open. Any type other
    ''' than 1 uses GSQLConnection. Each success increments Count_Check_Connection, and each failure
    ''' shows the error text and returns False.
    ''' </summary>
    Public Function Check_Connection() As Boolean
        Try
            If DatabaseType = 1 Then
                AccessConnection.Close()
                AccessConnection.Open()
            Else
                GSQLConnection.Close()
                GSQLConnection.Open()
            End If
            Check_Connection = True
            Count_Check_Connection += 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            Check_Connection = False
        End Try
    End Function
    ''' <summary>
    ''' Reopens POSCon the same way, counting successes in the same shared Count_Check_Connection.
    ''' </summary>
    Public Function Check_POS_Connection() As Boolean
        Try
            POSCon.Close()
            POSCon.Open()
            Check_POS_Connection = True
            Count_Check_Connection += 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            Check_POS_Connection = False
        End Try
    End Function
    ''' <summary>
    ''' Reopens the Old-prefixed connection picked by DatabaseType, with the same close, open and
    ''' count pattern.
    ''' </summary>
    Public Function Check_Old_Connection() As Boolean
        Try
            If DatabaseType = 1 Then
                OldAccessConnection.Close()
                OldAccessConnection.Open()
            Else
                OldGSQLConnection.Close()
                OldGSQLConnection.Open()
            End If
            Check_Old_Connection = True
            Count_Check_Connection += 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            Check_Old_Connection = False
        End Try
    End Function
    ''' <summary>
    ''' A tDatabaseType outside 0 to 3 reopens nothing, yet still returns True and increments the
    ''' count.
    ''' </summary>
    Public Function Check_tConnection() As Boolean
        Try
            If tDatabaseType = 0 Then
                tGSQLConnection.Close()
                tGSQLConnection.Open()
            ElseIf tDatabaseType = 1 Then
                tAccessConnection.Close()
                tAccessConnection.Open()
            ElseIf tDatabaseType = 2 Then
                tGSQLConnection.Close()
                tGSQLConnection.Open()
            ElseIf tDatabaseType = 3 Then
                tSQLiteConnection.Close()
                tSQLiteConnection.Open()

            End If
            Check_tConnection = True
            Count_Check_Connection += 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            Check_tConnection = False
        End Try
    End Function
    ''' <summary>
    ''' Reopens the history connection picked by DatabaseType, with the same pattern.
    ''' </summary>
    Public Function Check_His_Connection() As Boolean
        Try
            If DatabaseType = 1 Then
                His_AccessConnection.Close()
                His_AccessConnection.Open()
            Else
                His_GSQLConnection.Close()
                His_GSQLConnection.Open()
            End If
            Check_His_Connection = True
            Count_Check_Connection += 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            Check_His_Connection = False
        End Try
    End Function


    ''' <summary>
    ''' Drops any database named SFile, ignoring errors such as the database not existing, then
    ''' creates it through master with Arabic_CI_AS collation. Folder is concatenated directly, so
    ''' it must end with a separator; for example, "D:\Data\" with "Shop" gives D:\Data\Shop.MDF and
    ''' D:\Data\Shop_Log.ldf.
    ''' </summary>
    Public Function CreateDatabase(ByVal SFile As String, ByVal Folder As String) As Boolean
        Dim Str As String = ""
        If DatabaseType = 0 Then
            Dim cn As New SqlConnection(SrvrConnectionString & "Initial Catalog=Master;")
            ' SINGLE_USER WITH ROLLBACK IMMEDIATE disconnects other sessions so the DROP is not
            ' blocked by them.
            Dim SqlCmd As New SqlCommand("ALTER DATABASE " & SFile & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE; DROP DATABASE " & SFile, cn)
            Try
                cn.Open()
                SqlCmd.ExecuteNonQuery()
                cn.Close()
            Catch ex As Exception
                cn.Close()
            End Try

            ' When LocalComputer is False, Folder is ignored and the files go to C:\DSGDATA. That
            ' folder is created on this machine with Directory.CreateDirectory and on the server
            ' with xp_create_subdir, since the server's C: drive is not this one.
            If LocalComputer Then
                Str = "CREATE DATABASE " & SFile & " ON PRIMARY (" _
                    & "NAME = " & SFile & ", " _
                    & "FILENAME = '" & Folder & SFile & ".MDF') LOG ON" _
                    & " (NAME = " & SFile & "_Log, " _
                    & "FILENAME = '" & Folder & SFile & "_Log.ldf') COLLATE Arabic_CI_AS"
            Else
                If Not Directory.Exists("C:\DSGDATA") Then Directory.CreateDirectory("C:\DSGDATA")
                Str = "EXEC master.sys.xp_create_subdir 'C:\DSGDATA'" & vbCrLf _
                & "                   CREATE DATABASE " & SFile & " ON PRIMARY (" _
                    & "NAME = " & SFile & ", " _
                    & "FILENAME = 'C:\DSGDATA\" & SFile & ".MDF') LOG ON" _
                    & " (NAME = " & SFile & "_Log, " _
                    & "FILENAME = 'C:\DSGDATA\" & SFile & "_Log.ldf') COLLATE Arabic_CI_AS"
            End If
            Dim Cmd1 As New SqlCommand(Str, cn)
            Try
                cn.Open()
                Cmd1.ExecuteNonQuery()
                ' True is returned only if the connection is still open after the command;
                ' otherwise the function ends with its default False. An exception shows the full
                ' exception text and returns False.
                If cn.State = ConnectionState.Open Then

                    cn.Close()
                    Return True
                End If
            Catch ex As Exception
                cn.Close()
                MessageBox.Show(ex.ToString)
                Return False
            End Try
        Else
            ' Types other than 0 use the local SQL Express instance with Windows authentication
            ' and the given Folder, with the same drop-then-create order.
            Dim cn1 As New SqlConnection("Server=.\SQLExpress;Initial Catalog=Master;Trusted_Connection=Yes;")
            Dim cmd1 As New SqlCommand("ALTER DATABASE " & SFile & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE; DROP DATABASE " & SFile, cn1)
            Try
                cn1.Open()
                cmd1.ExecuteNonQuery()
                cn1.Close()
            Catch ex As Exception
                cn1.Close()
            End Try
            Str = "CREATE DATABASE " & SFile & " ON PRIMARY (" _
                    & "NAME = " & SFile & ", " _
                    & "FILENAME = '" & Folder & SFile & ".MDF') LOG ON" _
                    & " (NAME = " & SFile & "_Log, " _
                    & "FILENAME = '" & Folder & SFile & "_Log.ldf') COLLATE Arabic_CI_AS"
            Dim SqlCmd As New SqlCommand(Str, cn1)
            Try
                cn1.Open()
                SqlCmd.ExecuteNonQuery()
                If cn1.State = ConnectionState.Open Then

                    cn1.Close()
                    Return True
                End If
            Catch ex As Exception
                cn1.Close()
                MessageBox.Show(ex.ToString)
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Registers existing MDF and LDF files under the name SFile with FOR ATTACH. Nothing is
    ''' dropped first, and no collation is given. Folder must end with a separator because it is
    ''' concatenated directly.
    ''' </summary>
    Public Function AttachDatabase(ByVal SFile As String, ByVal Folder As String) As Boolean
        Dim Str As String = ""
        If DatabaseType = 0 Then
            Dim cn As New SqlConnection(SrvrConnectionString & "Initial Catalog=Master;")
            Str = "CREATE DATABASE " & SFile & " ON PRIMARY (" _
                        & "NAME = " & SFile & ", " _
                        & "FILENAME = '" & Folder & SFile & ".MDF') LOG ON" _
                        & " (NAME = " & SFile & "_Log, " _
                        & "FILENAME = '" & Folder & SFile & "_Log.ldf') FOR ATTACH "
            Dim Cmd1 As New SqlCommand(Str, cn)
            Try
                cn.Open()
                Cmd1.ExecuteNonQuery()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    Return True
                End If
            Catch ex As Exception
                cn.Close()
                MessageBox.Show(ex.ToString)
                Return False
            End Try
        Else
            Dim cn1 As New SqlConnection("Server=.\SQLExpress;Initial Catalog=Master;Trusted_Connection=Yes;")

            Str = "CREATE DATABASE " & SFile & " ON PRIMARY (" _
                    & "NAME = " & SFile & ", " _
                    & "FILENAME = '" & Folder & SFile & ".MDF') LOG ON" _
                    & " (NAME = " & SFile & "_Log, " _
                    & "FILENAME = '" & Folder & SFile & "_Log.ldf') FOR ATTACH "
            Dim SqlCmd As New SqlCommand(Str, cn1)
            Try
                cn1.Open()
                SqlCmd.ExecuteNonQuery()
                If cn1.State = ConnectionState.Open Then
                    cn1.Close()
                    Return True
                End If
            Catch ex As Exception
                cn1.Close()
                MessageBox.Show(ex.ToString)
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Type 0 drops the server database, type 1 deletes the file at SFile, and type 2 drops the SQL
    ''' Express database whose name Safe_Datafile derives from the path. Any other type falls
    ''' through and returns the default False.
    ''' </summary>
    Public Function DropDatabase(ByVal SFile As String) As Boolean
        If DatabaseType = 0 Then
            Dim cn As New SqlConnection(SrvrConnectionString & "Initial Catalog=Master;")
            Dim SqlCmd As New SqlCommand("ALTER DATABASE " & SFile & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE; DROP DATABASE " & SFile, cn)
            Try
                cn.Open()
                SqlCmd.ExecuteNonQuery()
                cn.Close()
                Return True
            Catch ex As Exception
                cn.Close()
                Return False
            End Try
        ElseIf DatabaseType = 1 Then

            Try
                File.Delete(SFile)
                Return True
            Catch ex As Exception
                Return False
            End Try
        ElseIf DatabaseType = 2 Then
            Dim cn As New SqlConnection("Server=.\SQLExpress;Initial Catalog=Master;Trusted_Connection=Yes;")
            Dim SqlCmd As New SqlCommand("ALTER DATABASE " & Safe_Datafile(SFile) & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE; DROP DATABASE " & Safe_Datafile(SFile), cn)
            Try
                cn.Open()
                SqlCmd.ExecuteNonQuery()
                cn.Close()
                Return True
            Catch ex As Exception
                cn.Close()
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' DataName is ByRef, so the caller's variable receives the new connection after any old one is
    ''' closed. On Error sends every failure to L0, which returns False and closes the connection.
    ''' </summary>
    Public Function Open_DatabaseAccess(ByRef DataName As OleDbConnection, ByVal SFileName As String) As Boolean
        On Error GoTo L0
        Call Close_DataBaseAccess(DataName)
        DataName = New OleDbConnection _
            ("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & SFileName & ";")
        DataName.Open()
        ' After a successful Open this test is False, so the Else branch returns True.
        If DataName Is Nothing And DataName.State = ConnectionState.Closed Then
        Else
            Open_DatabaseAccess = True
            Exit Function
        End If
L0:     Open_DatabaseAccess = False
        Call Close_DataBaseAccess(DataName)
    End Function
    ''' <summary>
    ''' A connection that is already closed is left in place; an open one is closed and its variable
    ''' set to Nothing. On Error Resume Next discards any error from this cleanup.
    ''' </summary>
    Public Sub Close_DataBaseAccess(ByRef DataName As OleDbConnection)
        On Error Resume Next
        If Not DataName Is Nothing Then
            If DataName.State = ConnectionState.Closed Then Exit Sub
            DataName.Close()
            DataName = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Reopens DataRc on STable with a keyset cursor, which reports a real RecordCount. The result
    ''' is that count, and any error gives 0, so a 0 result may mean either an empty result or a
    ''' failure.
    ''' </summary>
    Public Function Open_Rec(ByVal TData As ADODB.Connection, ByRef DataRc As ADODB.Recordset, ByVal STable As String) As Integer
        Try
            If (DataRc.State = ADODB.ObjectStateEnum.adStateOpen) Then DataRc.Close()
            DataRc.Open(STable, TData, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Open_Rec = DataRc.RecordCount
        Catch ex As Exception
            Open_Rec = 0
        End Try
    End Function
End Module
