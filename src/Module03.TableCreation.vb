' Builds database tables through module-level connections, commands and readers shared with the
' rest of Module03. Create_Tables_History creates the History and HistoryList tables on the
' history SQL Server connection. It then fills HistoryList with 42 pairs of text from two calls to
' Read_TAdditional(5) and hands off to Create_Tables_Data. Create_Tables picks one of nine fixed
' column layouts by a numeric code and runs the CREATE TABLE on dbTemp, on the Access connection,
' or on both SQL Server connections, depending on the case and on DatabaseType. Both methods need
' their connections already open, and both show any failure in a message box instead of passing it
' to the caller.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Module Module03
    ''' <summary>
    ''' Creates History and HistoryList on His_GSQLConnection, fills HistoryList, then calls
    ''' Create_Tables_Data(False, True). All steps sit in one Try in a fixed order. The first
    ''' statement that throws, for example the CREATE TABLE when History already exists, skips
    ''' everything after it, including the HistoryList rows and Create_Tables_Data.
    ''' </summary>
    Public Sub Create_Tables_History()
        Try

            'CREATE TABLES  History  ON SQL
            '************************************************************************************************
            Dim SqlS As String = "CREATE TABLE [History] " +
                                 "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " +
                                 "[IsExport] nvarchar (1) NULL, " +
                                 "[SerialNo] bigint NULL, " +
                                 "[TableName] nvarchar (50) NULL, " +
                                 "[PartName] nvarchar (20) NULL, " +
                                 "[UserName] nvarchar (50) NULL, " +
                                 "[LastDate] date NULL, " +
                                 "[LastTime] nvarchar (5) NULL, " +
                                 "[MasterKey1] nvarchar (20) NULL, " +
                                 "[MasterKey2] nvarchar (20) NULL, " +
                                 "[CodeInv] bigint NULL, " +
                                 "[Send] bit NOT NULL, " +
                                 "[SCommand] ntext NULL, " +
                                 "[CommandType] nvarchar (6) NULL, " +
                                 "[UUID] nvarchar (100) NULL)"

            ' His_GSQLCmd is replaced with a new command bound to His_GSQLConnection. Nothing in
            ' this method opens that connection, so it must already be open for ExecuteNonQuery to
            ' run.
            His_GSQLCmd = New SqlCommand(SqlS, His_GSQLConnection)
            His_GSQLCmd.ExecuteNonQuery()
            '************************************************************************************************

            SqlS = "CREATE TABLE [HistoryList] " &
             "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " &
             "[Note0] nvarchar (225) NULL, " &
             "[Note1] nvarchar (225) NULL)"

            ' HistoryList has only an identity key and two text columns. It is created before the
            ' reads and the insert loop below because every insert targets it.
            His_GSQLCmd = New SqlCommand(SqlS, His_GSQLConnection)
            His_GSQLCmd.ExecuteNonQuery()

            ' The caller's xLang is saved in Lang because the two reads below overwrite it; the
            ' inner Finally puts it back.
            Dim Lang As Byte
            Lang = xLang
            Try
            ' ReDim without Preserve allocates a new one-element array. Each Read_TAdditional(5)
            ' call therefore starts from a fresh TAdditional05 holding a single empty string.
            ReDim TAdditional05(0)
            TAdditional05(0) = ""
            ' The two reads differ only in xLang. The first uses 0 and its result goes to
            ' TAdditional03; the second uses 1 and its result goes to TAdditional04.
            xLang = 0
            Call Read_TAdditional(5)
            ' Array assignment copies the reference, not the elements. The ReDim on the next line
            ' gives TAdditional05 a new array, so TAdditional03 keeps the first read's contents
            ' while the second read fills the new one.
            TAdditional03 = TAdditional05
            ReDim TAdditional05(0)
            TAdditional05(0) = ""
            xLang = 1
            Call Read_TAdditional(5)
            TAdditional04 = TAdditional05
            ReDim TAdditional05(0)
            TAdditional05(0) = ""

            ' Writes 42 rows taken from elements 72 through 113 of both arrays: i = 1 reads index
            ' 72 and i = 42 reads index 113. The table was just created with IDENTITY (1, 1), so
            ' row Number k pairs element k + 71 of the xLang 0 read (Note0) with the same element
            ' of the xLang 1 read (Note1). If either array has fewer than 114 elements, the
            ' indexing throws, the Finally restores xLang and the outer Catch shows the message.
            For i = 1 To 42
                SqlS = "Insert Into [HistoryList] ([Note0], [Note1]) Values (@Note0, @Note1)"
                ' A new command is built on each pass so its parameter collection holds only this
                ' row's two values. Calling AddWithValue again on one reused command would add a
                ' second @Note0 and @Note1.
                His_GSQLCmd = New SqlCommand(SqlS, His_GSQLConnection)
                ' If(x, "") stores an empty string for any element that is Nothing, so every row
                ' gets a text value in both columns.
                His_GSQLCmd.Parameters.AddWithValue("@Note0", If(TAdditional03(i + 71), ""))
                His_GSQLCmd.Parameters.AddWithValue("@Note1", If(TAdditional04(i + 71), ""))
                His_GSQLCmd.ExecuteNonQuery()
            Next

            ' After the rows are written, both working arrays are cut back to one empty element,
            ' dropping the read results. TAdditional05 was already reset after the second read.
            ReDim TAdditional03(0)
            TAdditional03(0) = ""
            ReDim TAdditional04(0)
            TAdditional04(0) = ""
            ' xLang is put back whether or not an exception occurred after the language switch.
            Finally
                ' Because this runs before the outer Catch, the message box and all later code see
                ' the caller's xLang value.
                xLang = Lang
            End Try
            '************************************************************************************************

            Create_Tables_Data(False, True)

        Catch ex As Exception
            ' Any exception ends the method here with only its message shown under STitle. It is
            ' not rethrown, so work done before the failure, such as History being created, stays
            ' in place.
            MsgBox(ex.Message, , STitle)
        End Try
    End Sub

    ''' <summary>
    ''' Creates one table whose columns are chosen by A. Cases 1 to 6 build layouts named by
    ''' TableName on dbTemp, 7 and 9 create the fixed-name tables Stock_H and ACC_C, and 8 creates a
    ''' History-style table named TableName and appends that name to HistoryTableList. Any other
    ''' value of A matches no Case, and the method does nothing. TableName is inserted between
    ''' square brackets exactly as given; cases 7 and 9 ignore it.
    ''' </summary>
    Public Sub Create_Tables(TableName As String, A As Byte)
        Try
            Select Case A
                Case 1
                    'CREATE TABLES A  ON Access
                    '************************************************************************************************
                    gStr = "CREATE TABLE [" + TableName + "] " +
                           "([Number] int NULL, " +
                           "[NumInv] nvarchar (100) NULL, " +
                           "[RecInv] nvarchar (15) NULL, " +
                           "[NOrder] nvarchar (15) NULL, " +
                           "[NoInv] nvarchar (30) NULL, " +
                           "[CodeInv] tinyint NULL, " +
                           "[Date] smalldatetime NULL, " +
                           "[Money] nvarchar (25) NULL, " +
                           "[SolM] float NULL, " +
                           "[NumCode] nvarchar (255) NULL, " +
                           "[CodeA] nvarchar (9) NULL, " +
                           "[NameA] nvarchar (50) NULL, " +
                           "[CCode] nvarchar (20) NULL, " +
                           "[Customer] nvarchar (255) NULL, " +
                           "[NoteA] nvarchar (255) NULL, " +
                           "[SPart] nvarchar (20) NULL, " +
                           "[Stock] nvarchar (50) NULL, " +
                           "[SGroup] nvarchar (50) NULL, " +
                           "[NumCodeI] int NULL, " +
                           "[CodeI] nvarchar (20) NULL, " +
                           "[NameI] nvarchar (50) NULL, " +
                           "[Type] nvarchar (10) NULL, " +
                           "[TypeE] nvarchar (10) NULL, " +
                           "[Serial] nvarchar (30) NULL, " +
                           "[NumType] float NULL, " +
                           "[Note] nvarchar (50) NULL, " +
                           "[Mensure] nvarchar (50) NULL, " +
                           "[Color] nvarchar (50) NULL, " +
                           "[Discount] float NULL, " +
                           "[VAT] float NULL, " +
                           "[Others] float NULL, " +
                           "[QtyIn] float NULL, " +
                           "[QtyOut] float NULL, " +
                           "[UPrice] float NULL, " +
                           "[Total] float NULL, " +
                           "[NetTotal] float NULL, " +
                           "[Cost] float NULL, " +
                           "[SolRet] float NULL, " +
                           "[SendS] nvarchar (8) NULL, " +
                           "[Date1] nvarchar (10) NULL, " +
                           "[Date2] nvarchar (10) NULL, " +
                           "[Rased1] float NULL, " +
                           "[Rased2] float NULL, " +
                           "[Rased3] float NULL)"
                    ' Cases 1 to 6 run their statement through dbTemp without first checking
                    ' whether TableName already exists.
                    dbTemp.Execute(gStr)
                    '************************************************************************************************
                Case 2
                    'CREATE TABLES J  ON Access
                    '************************************************************************************************

                    gStr = "CREATE TABLE [" + TableName + "] " +
                           "([Number] int NULL, " +
                           "[NumRec] int NULL, " +
                           "[NumInv] nvarchar (100) NULL, " +
                           "[RecInv] nvarchar (15) NULL, " +
                           "[NOrder] nvarchar (15) NULL, " +
                           "[NoInv] nvarchar (30) NULL, " +
                           "[Code] tinyint NULL, " +
                           "[Date] smalldatetime NULL, " +
                           "[Maden] float NULL, " +
                           "[Daen] float NULL, " +
                           "[Rased] float NULL, " +
                           "[SRased] nvarchar (6) NULL, " +
                           "[Money] nvarchar (25) NULL, " +
                           "[SolM] float NULL, " +
                           "[NumCode] nvarchar (255) NULL, " +
                           "[CodeA] nvarchar (9) NULL, " +
                           "[NameA] nvarchar (50) NULL, " +
                           "[NoteA] nvarchar (255) NULL, " +
                           "[CCode] nvarchar (20) NULL, " +
                           "[Customer] nvarchar (255) NULL, " +
                           "[RMoney] nvarchar (10) NULL, " +
                           "[SPart] nvarchar (20) NULL, " +
                           "[Detail] bit Not NULL, " +
                           "[Stock] nvarchar (50) NULL, " +
                           "[SGroup] nvarchar (50) NULL, " +
                           "[NumCodeI] int NULL, " +
                           "[CodeI] nvarchar (50) NULL, " +
                           "[NameI] nvarchar (75) NULL, " +
                           "[Type] nvarchar (20) NULL, " +
                           "[Serial] nvarchar (30) NULL, " +
                           "[Note] nvarchar (80) NULL, " +
                           "[Mensure] nvarchar (50) NULL, " +
                           "[Color] nvarchar (50) NULL, " +
                           "[Discount] float NULL, " +
                           "[VAT] float NULL, " +
                           "[Qty] float NULL, " +
                           "[UPrice] float NULL, " +
                           "[Total] float NULL, " +
                           "[SendS] nvarchar (8) NULL, " +
                           "[Date1] nvarchar (10) NULL, " +
                           "[Date2] nvarchar (10) NULL, " +
                           "[TDate] nvarchar (10) NULL, " +
                           "[SType] tinyint NULL, " +
                           "[SNumInv] nvarchar (25) NULL, " +
                           "[SNumDoc] nvarchar (15) NULL, " +
                           "[NumDoc] nvarchar (100) NULL, " +
                           "[E_NumInv] int NULL, " +
                           "[IsView] bit Not NULL, " +
                           "[IsInvoice] bit Not NULL)"
                    ' Detail, IsView and IsInvoice are bit columns declared NOT NULL with no
                    ' default in this statement, so every row later written to this table has to
                    ' supply them.
                    dbTemp.Execute(gStr)

                    '************************************************************************************************
                Case 3
                    'CREATE TABLES CD  ON Access
                    '************************************************************************************************
                    gStr = "CREATE TABLE [" + TableName + "] ([Number] int NULL, " +
                           "[UUID] nvarchar (100) NULL, " +
                           "[Code] nvarchar (9) NULL, " +
                           "[Name] nvarchar (50) NULL, " +
                           "[CodeR] nvarchar (9) NULL, " +
                           "[NameR] nvarchar (50) NULL, " +
                           "[NoName] bit NOT NULL, " +
                           "[Maden] float NULL, " +
                           "[Daen] float NULL, " +
                           "[RMaden] float NULL, " +
                           "[RDaen] float NULL, " +
                           "[Money] nvarchar (25) NULL, " +
                           "[SolM] float NULL)"
                    ' NoName is the only NOT NULL column in this layout. Case 6 repeats this
                    ' column list with one extra column, and case 4 adds SNoName before NoName.
                    dbTemp.Execute(gStr)

                    '************************************************************************************************
                Case 4
                    'CREATE TABLES CDS  ON Access
                    '************************************************************************************************
                    gStr = "CREATE TABLE [" + TableName + "] (" +
                           "[Number] int NULL, " +
                           "[UUID] nvarchar (100) NULL, " +
                           "[Code] nvarchar (9) NULL, " +
                           "[Name] nvarchar (50) NULL, " +
                           "[CodeR] nvarchar (9) NULL, " +
                           "[NameR] nvarchar (50) NULL, " +
                           "[SNoName] nvarchar (1) NULL, " +
                           "[NoName] bit NOT NULL, " +
                           "[Maden] float NULL, " +
                           "[Daen] float NULL, " +
                           "[RMaden] float NULL, " +
                           "[RDaen] float NULL, " +
                           "[Money] nvarchar (25) NULL, " +
                           "[SolM] float NULL)"
                    ' Differs from case 3 only by the nvarchar(1) SNoName column placed ahead of
                    ' the NoName bit.
                    dbTemp.Execute(gStr)
                    '************************************************************************************************
                    '************************************************************************************************
                Case 5
                    'CREATE TABLES CDNameI  ON Access
                    '************************************************************************************************
                    gStr = "CREATE TABLE [" + TableName + "] " +
                           "([Number] int NULL, " +
                           "[UUID] nvarchar (100) NULL, " +
                           "[Code] nvarchar (9) NULL, " +
                           "[Name] nvarchar (50) NULL, " +
                           "[CodeR] nvarchar (9) NULL, " +
                           "[NameR] nvarchar (50) NULL, " +
                           "[NoName] bit NOT NULL, " +
                           "[Maden] float NULL, " +
                           "[Daen] float NULL, " +
                           "[RMaden] float NULL, " +
                           "[RDaen] float NULL, " +
                           "[Maden1] float NULL, " +
                           "[Daen1] float NULL, " +
                           "[RMaden1] float NULL, " +
                           "[RDaen1] float NULL, " +
                           "[Maden2] float NULL, " +
                           "[Daen2] float NULL, " +
                           "[RMaden2] float NULL, " +
                           "[RDaen2] float NULL, " +
                           "[Maden3] float NULL, " +
                           "[Daen3] float NULL, " +
                           "[RMaden3] float NULL, " +
                           "[RDaen3] float NULL, " +
                           "[Maden4] float NULL, " +
                           "[Daen4] float NULL, " +
                           "[RMaden4] float NULL, " +
                           "[RDaen4] float NULL, " +
                           "[Maden5] float NULL, " +
                           "[Daen5] float NULL, " +
                           "[RMaden5] float NULL, " +
                           "[RDaen5] float NULL, " +
                           "[Maden6] float NULL, " +
                           "[Daen6] float NULL, " +
                           "[RMaden6] float NULL, " +
                           "[RDaen6] float NULL, " +
                           "[Maden7] float NULL, " +
                           "[Daen7] float NULL, " +
                           "[RMaden7] float NULL, " +
                           "[RDaen7] float NULL, " +
                           "[Maden8] float NULL, " +
                           "[Daen8] float NULL, " +
                           "[RMaden8] float NULL, " +
                           "[RDaen8] float NULL, " +
                           "[Maden9] float NULL, " +
                           "[Daen9] float NULL, " +
                           "[RMaden9] float NULL, " +
                           "[RDaen9] float NULL, " +
                           "[Maden10] float NULL, " +
                           "[Daen10] float NULL, " +
                           "[RMaden10] float NULL, " +
                           "[RDaen10] float NULL, " +
                           "[Maden11] float NULL, " +
                           "[Daen11] float NULL, " +
                           "[RMaden11] float NULL, " +
                           "[RDaen11] float NULL, " +
                           "[Maden12] float NULL, " +
                           "[Daen12] float NULL, " +
                           "[RMaden12] float NULL, " +
                           "[RDaen12] float NULL, " +
                           "[Money] nvarchar (25) NULL, " +
                           "[SolM] float NULL)"
                    ' After the unsuffixed Maden, Daen, RMaden and RDaen, the same four float
                    ' columns repeat with suffixes 1 to 12, for 4 + 12 × 4 = 52 such columns
                    ' before Money and SolM.
                    dbTemp.Execute(gStr)
                    '************************************************************************************************
                Case 6
                    'CREATE TABLES Movements  ON Access
                    '************************************************************************************************
                    gStr = "CREATE TABLE [" + TableName + "] ([Number] int NULL, " +
                           "[UUID] nvarchar (100) NULL, " +
                           "[Code] nvarchar (9) NULL, " +
                           "[Name] nvarchar (50) NULL, " +
                           "[CodeR] nvarchar (9) NULL, " +
                           "[NameR] nvarchar (50) NULL, " +
                           "[NoName] bit NOT NULL, " +
                           "[Maden] float NULL, " +
                           "[Daen] float NULL, " +
                           "[RMaden] float NULL, " +
                           "[RDaen] float NULL, " +
                           "[Money] nvarchar (25) NULL, " +
                           "[SolM] float NULL, " +
                           "[Moving] int NULL)"
                    ' Same columns as case 3, with an int Moving column added last.
                    dbTemp.Execute(gStr)

                    '************************************************************************************************

                Case 7
                    'CREATE TABLES Stock_H   ON SQL
                    '************************************************************************************************
                    If DatabaseType = 1 Then
                        ' On Access (DatabaseType = 1), Number is a plain nullable int with no
                        ' key. On SQL Server, a bigint identity Id becomes the primary key and
                        ' Number widens to bigint. Both branches leave the column list open for
                        ' the shared text below to complete.
                        gStr = "CREATE TABLE [Stock_H] ([Number] int NULL, "
                    Else
                        gStr = "CREATE TABLE [Stock_H] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Number] bigint NULL, "
                    End If

                    gStr = gStr +
                           "[InvTypeName] nvarchar (50) NULL, " +
                           "[InvTypeCode] nvarchar (50) NULL, " +
                           "[SUUDI] nvarchar (100) NULL, " +
                           "[InvoiceHash] ntext NULL, " +
                           "[PIH] ntext NULL, " +
                           "[QRCode] ntext NULL, " +
                           "[SingedXML] ntext NULL, " +
                           "[EncodedInvoice] ntext NULL, " +
                           "[SingedXMLFileName] ntext NULL, " +
                           "[Uploaded] int NULL, " +
                           "[DateUpload] nvarchar (10) NULL, " +
                           "[TimeUpload] nvarchar (10) NULL, " +
                           "[Others1] ntext NULL, " +
                           "[Others2] ntext NULL, " +
                           "[Others3] ntext NULL, " +
                           "[Others4] ntext NULL, " +
                           "[Others5] ntext NULL)"
                    ' The Access branch creates the table only on AccessConnection, with no
                    ' existence check; the history database is not touched on this path.
                    If DatabaseType = 1 Then
                        AccessCmd = New OleDbCommand(gStr, AccessConnection)
                        AccessCmd.ExecuteNonQuery()
                    Else
                        ' On SQL Server the table is created in both the main and the history
                        ' database, each time only when INFORMATION_SCHEMA.TABLES has no row named
                        ' Stock_H, so running this case again leaves existing tables in place.
                        ' GSQLCmd is reused with only its text replaced, so its current connection
                        ' must be open.
                        GSQLCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES Where TABLE_NAME = 'Stock_H'"
                        GDR = GSQLCmd.ExecuteReader

                        If Not GDR.HasRows Then
                            ' The reader is closed before ExecuteNonQuery because a SqlConnection
                            ' without multiple active result sets refuses another command while a
                            ' reader is open. Building the new command first does not use the
                            ' connection, so that order is fine.
                            GSQLCmd = New SqlCommand(gStr, GSQLConnection)
                            GDR.Close()
                            GSQLCmd.ExecuteNonQuery()
                        Else
                            GDR.Close()
                        End If

                        ' His_GSQLCmd keeps whatever connection it was last given, so this
                        ' existence check runs against that connection. The CREATE below is
                        ' explicitly bound to His_GSQLConnection.
                        His_GSQLCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES Where TABLE_NAME = 'Stock_H'"
                        His_GDR = His_GSQLCmd.ExecuteReader

                        If Not His_GDR.HasRows Then
                            His_GSQLCmd = New SqlCommand(gStr, His_GSQLConnection)
                            His_GDR.Close()
                            His_GSQLCmd.ExecuteNonQuery()
                        Else
                            His_GDR.Close()
                        End If

                    End If

                    '************************************************************************************************
                Case 8
                    'CREATE TABLES History  ON Access
                    '************************************************************************************************
                    If DatabaseType = 1 Then
                        ' Access gets an AUTOINCREMENT Number, and SQL Server gets a bigint
                        ' identity primary key. Unlike Create_Tables_History, this layout declares
                        ' SerialNo and CodeInv as int rather than bigint.
                        gStr = "CREATE TABLE [" + TableName + "] ([Number] AUTOINCREMENT NOT NULL, "
                    Else
                        gStr = "CREATE TABLE [" + TableName + "] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, "
                    End If

                    gStr = gStr +
                            "[IsExport] nvarchar (1) NULL, " +
                            "[SerialNo] int NULL, " +
                            "[TableName] nvarchar (50) NULL, " +
                            "[PartName] nvarchar (20) NULL, " +
                            "[UserName] nvarchar (50) NULL, " +
                            "[LastDate] date NULL, " +
                            "[LastTime] nvarchar (5) NULL, " +
                            "[MasterKey1] nvarchar (20) NULL, " +
                            "[MasterKey2] nvarchar (20) NULL, " +
                            "[CodeInv] int NULL, " +
                            "[Send] bit NOT NULL, " +
                            "[SCommand] ntext NULL, " +
                            "[CommandType] nvarchar (6) NULL, " +
                            "[UUID] nvarchar (100) NULL)"

                    ' No existence check is made here. If the CREATE throws, control goes straight
                    ' to the outer Catch, and HistoryTableList, HistoryTable and ConnectionHistory
                    ' are left unchanged.
                    If DatabaseType = 1 Then
                        His_AccessCmd = New OleDbCommand(gStr, His_AccessConnection)
                        His_AccessCmd.ExecuteNonQuery()
                    Else
                        His_GSQLCmd = New SqlCommand(gStr, His_GSQLConnection)
                        His_GSQLCmd.ExecuteNonQuery()
                    End If
                    ' The ListBox serves only as a growable list. The current HistoryTableList is
                    ' copied in and TableName is appended last, since Sorted = False keeps
                    ' insertion order. The array is then resized to the item count and refilled.
                    ' With two names already listed, Count becomes 3, ReDim (2) makes three slots,
                    ' and the new name lands at index 2. Duplicate names are not filtered.
                    Dim LBH As New ListBox

                    LBH.Sorted = False
                    LBH.Items.AddRange(HistoryTableList)
                    LBH.Items.Add(TableName)
                    ' HistoryTable now names the table just created, while HistoryTableList is
                    ' rebuilt below to include it.
                    HistoryTable = TableName
                    ReDim HistoryTableList(LBH.Items.Count - 1)
                    LBH.Items.CopyTo(HistoryTableList, 0)

                    ' Opens DataBase.Mdb from the application's startup folder into OCn; its
                    ' result is stored in PassGo.
                    PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
                    Try
                    ' The UPDATE has no WHERE clause, so every row of ConnectionHistory gets
                    ' ServerNum = 0. The Finally closes OCn even when the update throws, and the
                    ' exception still reaches the outer Catch.
                    Cmd.CommandText = "UPDATE ConnectionHistory SET [ServerNum] = 0"
                    Cmd.Connection = OCn
                    Cmd.ExecuteNonQuery()
                    Finally
                        OCn.Close()
                    End Try
                    '************************************************************************************************
                Case 9
                    'CREATE TABLES ACC_C   ON SQL
                    '************************************************************************************************
                    If DatabaseType = 1 Then
                        ' Follows case 7's pattern for ACC_C: no key on Access, and a bigint
                        ' identity Id with Number widened to bigint on SQL Server.
                        gStr = "CREATE TABLE [ACC_C] ([Number] int NULL, "
                    Else
                        gStr = "CREATE TABLE [ACC_C] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Number] bigint NULL, "
                    End If
                    gStr = gStr +
                            "[Date] date NULL, " +
                            "[TimeIn] nvarchar (5) NULL, " +
                            "[TimeOut] nvarchar (5) NULL, " +
                            "[Times] int NULL, " +
                            "[Lat] nvarchar (20) NULL, " +
                            "[Lon] nvarchar (20) NULL, " +
                            "[NumRec] nvarchar (15) NULL, " +
                            "[CodeInv] tinyint NULL, " +
                            "[NoInv] nvarchar (20) NULL, " +
                            "[NoInvE] nvarchar (30) NULL, " +
                            "[SolNet] float NULL, " +
                            "[Code] nvarchar (9) NULL, " +
                            "[Name] nvarchar (50) NULL, " +
                            "[SalesMan] nvarchar (50) NULL, " +
                            "[Note] nvarchar (255) NULL, " +
                            "[SSendE] nvarchar (8) NULL, " +
                            "[UUID] nvarchar (100) NULL)"
                    ' As in case 7, the Access branch creates ACC_C only on AccessConnection and
                    ' does not check for an existing table.
                    If DatabaseType = 1 Then
                        AccessCmd = New OleDbCommand(gStr, AccessConnection)
                        AccessCmd.ExecuteNonQuery()
                    Else
                        ' Same check-then-create sequence as case 7, run once on the main database
                        ' through GSQLCmd and once on the history database through His_GSQLCmd.
                        ' Each reader is closed before its CREATE runs on the same connection.
                        GSQLCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES Where TABLE_NAME = 'ACC_C'"
                        GDR = GSQLCmd.ExecuteReader

                        If Not GDR.HasRows Then
                            GSQLCmd = New SqlCommand(gStr, GSQLConnection)
                            GDR.Close()
                            GSQLCmd.ExecuteNonQuery()
                        Else
                            GDR.Close()
                        End If

                        His_GSQLCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES Where TABLE_NAME = 'ACC_C'"
                        His_GDR = His_GSQLCmd.ExecuteReader

                        If Not His_GDR.HasRows Then
                            His_GSQLCmd = New SqlCommand(gStr, His_GSQLConnection)
                            His_GDR.Close()
                            His_GSQLCmd.ExecuteNonQuery()
                        Else
                            His_GDR.Close()
                        End If

                    End If

            End Select

        Catch ex As Exception
            ' Every case's failure lands here and is only shown, not rethrown. Steps already done
            ' stay in place; in case 8, for example, the table is created even when the
            ' ConnectionHistory update afterwards fails.
            MsgBox(ex.Message, , STitle)
        End Try
    End Sub

End Module
