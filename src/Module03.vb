' Builds a SQL Server schema in one pass: each CREATE TABLE or CREATE VIEW text is assembled in
' the local string Str and run at once through the module-level command field of the chosen
' connection. The views form chains. ACC_D and ACC_E give ACC_D_E, which feeds Balance6 down to
' Balance1, with SStock_D adding D_SolM. Stock_A and Stock_B give StockAB. Stock_F and Stock_G
' give Stock_F_G, which feeds Stock0 and Stock2, then Stock1, Stock3, Stock_G0 and Stock_G1, and,
' joined with StockAB, feeds Balance8 and then Balance7. ACC_Y supplies SolM through inner joins
' on Money.
Partial Module Module03
    ''' <summary>
    ''' Creates every table unless QueryOnly is set, then all views, on either the history or the
    ''' main connection. There is no existence check, so each object must be absent or its CREATE
    ''' fails. Views must follow the tables and views they read, because SQL Server rejects a view
    ''' that names an object not yet created.
    ''' </summary>
    Public Sub Create_Tables_Data(QueryOnly As Boolean, IsHistory As Boolean)
        ' One Try wraps every statement and no transaction is used. The first failure stops the
        ' rest, and every object created before it stays in the database.
        Try
            ' Str is reassigned in full at the start of every statement. Only the Emp_Users and
            ' Users builders append to it afterwards, so text from an earlier statement never
            ' reaches the server with a later one.
            Dim Str As String

            ' These four hold SQL expression text rather than values, and only the Stock_F_G
            ' statement uses them. LTotal1 is embedded inside several of the other fragments, so
            ' it has to be assigned before them.
            Dim LTotal1, LTotal2, ExpCashMoney, ExpCashRMoney As String
            ' LMoney1 and LMoney2 become the QtyIn and QtyOut columns of Stock_F_G. Stock0, Stock2
            ' and Balance8 all read those two columns, so a change to either fragment shifts every
            ' stock sum and Balance figure built on them.
            Dim LMoney1 As String
            Dim LMoney2 As String
            ' LText01 to LText03 hold two different kinds of text in turn. Until the Stock_F_G
            ' statement is built they hold complete CASE expressions: LText01 for SerialIn,
            ' LText02 for SerialOut and LText03 for SDiscount. Afterwards they hold unfinished
            ' Sum( prefixes that end in "StockAB.".
            Dim LText01 As String
            Dim LText02 As String
            Dim LText03 As String
            Dim LText04 As String
            Dim LText05 As String
            Dim LText06 As String
            ' LText07 becomes NetTotal, and LText08 embeds it twice, so the Stock_F_G definition
            ' contains three full copies of the NetTotal expression. Any edit to it changes
            ' NetTotal and Profit together.
            Dim LText07 As String
            Dim LText08 As String
            ' LMoney3 yields SUPrice. A NULL Discount fails the = 0 test and takes the ELSE
            ' branch, where the NULL makes the whole SUPrice NULL rather than falling back to
            ' UPrice.
            Dim LMoney3 As String

            ' With QueryOnly set, only the views are created, so the tables must already exist on
            ' the chosen connection.
            If QueryOnly = True Then
            Else
                ' The tables declare no foreign keys, so their order among themselves does not
                ' matter. [Identity] is a reserved word in T-SQL and must stay bracketed in any
                ' query. The bit NOT NULL columns have no default, so every insert must supply
                ' them. NOT FOR REPLICATION lets replication inserts keep explicit key values.
                Str = "CREATE TABLE [ACC_A] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Code] nvarchar (9) NULL, " & _
                      "[Name] nvarchar (50) NULL, [CodeR] nvarchar (9) NULL, [NameR] nvarchar (50) NULL, [Mos] tinyint NULL, [NoName] bit NOT NULL, [SNoName] nvarchar (5) NULL, " & _
                      "[SNoNameE] nvarchar (4) NULL, [NameKh] nvarchar (20) NULL, [NameKhE] nvarchar (20) NULL, [Maden] float NULL, [Daen] float NULL, [Sol] float NULL, [Bak] float NULL, " & _
                      "[Rased] float NULL, [SRased] nvarchar (4) NULL, [SRasedE] nvarchar (6) NULL, [Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [Kind] nvarchar (20) NULL, " & _
                      "[KindE] nvarchar (20) NULL, [KindR] nvarchar (50) NULL, [Date] date NULL, [Note] nvarchar (120) NULL, [Nationality] nvarchar (25) NULL, [Phone1] nvarchar (15) NULL, " & _
                      "[Phone2] nvarchar (15) NULL, [Phone3] nvarchar (15) NULL, [Fax] nvarchar (15) NULL, [Identity] nvarchar (25) NULL, [EMail] nvarchar (80) NULL, [Web] nvarchar (80) NULL, " & _
                      "[Addr1] nvarchar (50) NULL, [Addr2] nvarchar (50) NULL, [Addr3] nvarchar (50) NULL, [Addr4] nvarchar (80) NULL, [Addr5] nvarchar (30) NULL, [Addr6] nvarchar (120) NULL, " & _
                      "[TSale] nvarchar (25) NULL, [TSaleE] nvarchar (25) NULL, [Discount] float NULL, [Gift] bit NOT NULL, [TPay] nvarchar (20) NULL, [TPayE] nvarchar (20) NULL, " & _
                      "[Day] nvarchar (10) NULL, [PayPer] float NULL, [SP] bit NOT NULL, [Tools] bit NOT NULL, [SSelect] nvarchar (1) NULL, " & _
                      "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                ' Every statement goes to exactly one connection, chosen by IsHistory. That
                ' connection must already be open, because ExecuteNonQuery throws on a closed one.
                If IsHistory = True Then
                    ' His_GSQLCmd is replaced on every history statement. After the method ends it
                    ' refers to the command of the last statement sent to the history connection,
                    ' and the earlier command objects are no longer held by the field.
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    ' For CREATE TABLE and CREATE VIEW, ExecuteNonQuery returns -1, and the value
                    ' is not kept. Success is shown only by the absence of an exception.
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    ' GSQLCmd is the main-connection counterpart of His_GSQLCmd and is overwritten
                    ' the same way. Each statement sets exactly one of the two fields, never both.
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    ' A SqlException here, such as a name clash or a syntax error in the assembled
                    ' text, leaves the Try at once. Control goes to the Catch at the end of the
                    ' method, and no later statement is tried.
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' ACC_B's Code is nvarchar (20), wider than ACC_A's nvarchar (9). Balance6 matches
                ' it against ACC_E.CCode, which is also nvarchar (20), so codes of up to 20
                ' characters can match there. NoName and SP are its two bit NOT NULL columns, and
                ' FRased and Allow exist only in this table.
                Str = "CREATE TABLE [ACC_B] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Code] nvarchar (20) NULL, [Name] nvarchar (255) NULL, " & _
                      "[CodeR] nvarchar (20) NULL, [NameR] nvarchar (255) NULL, [Mos] tinyint NULL, [NoName] bit NOT NULL, [SNoName] nvarchar (5) NULL, [SNoNameE] nvarchar (4) NULL, " & _
                      "[Maden] float NULL, [Daen] float NULL, [Rased] float NULL, [SRased] nvarchar (4) NULL, [SRasedE] nvarchar (6) NULL, [FRased] float NULL, [Money] nvarchar (25) NULL, " & _
                      "[RMoney] nvarchar (10) NULL, [KindR] nvarchar (50) NULL, [Note] nvarchar (120) NULL, [Nationality] nvarchar (25) NULL, [Phone1] nvarchar (15) NULL, " & _
                      "[Phone2] nvarchar (15) NULL, [Phone3] nvarchar (15) NULL, [Fax] nvarchar (15) NULL, [Identity] nvarchar (25) NULL, [Addr1] nvarchar (50) NULL, [Addr2] nvarchar (50) NULL, " & _
                      "[Addr3] nvarchar (50) NULL, [Addr4] nvarchar (80) NULL, [Addr5] nvarchar (30) NULL, [Addr6] nvarchar (120) NULL, " & _
                      "[Allow] int NULL, [SP] bit NOT NULL, [SSelect] nvarchar (1) NULL, " & _
                      "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                ' With IsHistory False, the history connection is not touched at all. Running the
                ' method twice, once with each flag, therefore builds two separate copies of the
                ' same schema.
                If IsHistory = True Then
                    ' The method neither opens nor closes His_GSQLConnection or GSQLConnection.
                    ' Their state after the call is the state the caller left them in.
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    ' The statements carry no database name. Each object is created in whatever
                    ' database the chosen connection is using at that moment, so that connection
                    ' must already point at the target database.
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' ACC_C keys on Id, and its Number is a plain nullable int, so several ACC_C rows
                ' can share one Number. TimeIn and TimeOut hold at most 5 characters, which fits
                ' text such as 08:30. No view in this method reads ACC_C.
                Str = "CREATE TABLE [ACC_C] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Number] int NULL, [Date] date NULL, [TimeIn] nvarchar (5) NULL, [TimeOut] nvarchar (5) NULL, " & _
                      "[Times] bigint NULL, [Lat] nvarchar (20) NULL, [Lon] nvarchar (20) NULL, [NumRec] nvarchar (15) NULL, [CodeInv] tinyint NULL, [NoInv] nvarchar (20) NULL, " & _
                      "[NoInvE] nvarchar (30) NULL, [SolNet] float NULL, [Code] nvarchar (9) NULL, [Name] nvarchar (50) NULL, [SalesMan] nvarchar (50) NULL, [Note] nvarchar (255) NULL, " & _
                      "[SSendE] nvarchar (8) NULL, [UUID] nvarchar (100) NULL)"
                ' ACC_C has no bit NOT NULL columns. An insert that names only a few of its
                ' columns succeeds, and the columns it leaves out become NULL.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' ACC_D rows are headers for ACC_E lines, linked through UUID. ACC_D_E copies the
                ' header's Maden and Daen into Amount, Balance4 looks up ACC_A by the header's
                ' CodeD, and the Balance views carry the header's Send and SP. Abeer, SP, Audit
                ' and Send are its four bit NOT NULL columns.
                Str = "CREATE TABLE [ACC_D] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Date] date NULL, [NumB] bigint NULL, [NumRec] nvarchar (15) NULL, " & _
                      "[NumInv] bigint NULL, [Code] tinyint NULL, [NoInv] nvarchar (20) NULL, [NoInvE] nvarchar (30) NULL, " & _
                      "[Maden] float NULL, [Daen] float NULL, [Betwen] float NULL, [Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [SolM] float NULL, [NumCodeD] bigint NULL, " & _
                      "[CodeD] nvarchar (9) NULL, [NameD] nvarchar (50) NULL, [Note] nvarchar (255) NULL, [Abeer] bit NOT NULL, [SP] bit NOT NULL, [Audit] bit NOT NULL, [Send] bit NOT NULL, " & _
                      "[SSend] nvarchar (8) NULL, [SSendE] nvarchar (8) NULL, [UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                ' An ACC_D header reaches the Balance views only through ACC_D_E. That view needs
                ' at least one ACC_E line whose E_UUID equals the header's UUID.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    ' No schema name is given in any statement, so every table and view goes into
                    ' the default schema of the login behind the connection. Queries elsewhere
                    ' that name a schema must use that same schema.
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' E_UUID holds the UUID of the ACC_D header; ACC_D_E joins on it.
                Str = "CREATE TABLE [ACC_E] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [E_UUID] nvarchar (100) NULL, [Num] int NULL, " & _
                      "[Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [SolM] float NULL, [NumCode] nvarchar (100) NULL, [Code] nvarchar (9) NULL, [Name] nvarchar (50) NULL, " & _
                      "[Maden] float NULL, [Daen] float NULL, [Note] nvarchar (255) NULL, [Abeer] bit NOT NULL, [SNumInv] nvarchar (15) NULL, [NumInv] int NULL, " & _
                      "[SNumDoc] nvarchar (15) NULL, [NumDoc] nvarchar (100) NULL, [Type] tinyint NULL, [NCustomer] int NULL, [CCode] nvarchar (20) NULL, [Customer] nvarchar (255) NULL, " & _
                      "[Date] date NULL)"
                ' ACC_E has no UUID, UserName or LastDate of its own. A line is identified by Id
                ' and tied to its header only through E_UUID. Its NumInv is int, while the
                ' header's NumInv is bigint, and ACC_D_E exposes the line's value as E_NumInv.
                ' Abeer is its only bit NOT NULL column.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    ' If a statement fails, the Catch runs while Str still holds the failing text.
                    ' The Catch shows only ex.Message, though, so the statement itself is not
                    ' displayed.
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' ACC_K stores FDate and TDate as date, but PDate, RDate, EnDate and EmDate as
                ' nvarchar (10). Sorting or comparing those four is therefore by text, not by
                ' calendar order. Part1, Audit, SP and Send are its bit NOT NULL columns, and no
                ' view in this method reads the table.
                Str = "CREATE TABLE [ACC_K] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [NumB] bigint NULL, [NumDoc] nvarchar (15) NULL, " & _
                      "[Type] nvarchar (30) NULL, [NoInv] nvarchar (20) NULL, [NoInvE] nvarchar (30) NULL, [FDate] date NULL, [TDate] date NULL, [PDate] nvarchar (10) NULL, " & _
                      "[RDate] nvarchar (10) NULL, [EnDate] nvarchar (10) NULL, [EmDate] nvarchar (10) NULL, [NumRec1] nvarchar (100) NULL, [NumRec2] nvarchar (100) NULL, [NumRec3] nvarchar (100) NULL, " & _
                      "[NumRec4] nvarchar (100) NULL, [NumRec5] nvarchar (100) NULL, [Part1] bit NOT NULL, [Amount] float NULL, [SolPay] float NULL, " & _
                      "[Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [SolM] float NULL, [NumCode1] bigint NULL, [Code1] nvarchar (9) NULL, [Name1] nvarchar (50) NULL, " & _
                      "[NumCode2] bigint NULL, [Code2] nvarchar (9) NULL, [Name2] nvarchar (50) NULL, [NumCode3] bigint NULL, [Code3] nvarchar (9) NULL, [Name3] nvarchar (50) NULL, " & _
                      "[NCustomer] bigint NULL, [CCode] nvarchar (20) NULL, [Customer] nvarchar (255) NULL, [Note] nvarchar (255) NULL, [TypeInv] tinyint NULL, [NumInv] bigint NULL, [SNumInv] nvarchar (15) NULL, " & _
                      "[Audit] bit NOT NULL, [SP] bit NOT NULL, [Send] bit NOT NULL, [SSend] nvarchar (8) NULL, [SSendE] nvarchar (8) NULL, [SPay] nvarchar (20) NULL, [SPayE] nvarchar (20) NULL, " & _
                      "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [SAmount] nvarchar (255) NULL, [UUID] nvarchar (100) NULL)"
                ' Every table here starts its identity at 1 with a step of 1. The first row
                ' inserted into an empty table therefore gets key 1, and keys used by deleted rows
                ' are not reused.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    ' Each statement runs under autocommit. If the caller has begun a local
                    ' transaction on the connection, SqlCommand raises an error, because the
                    ' command's Transaction property is not set.
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' ACC_S holds NumInv as nvarchar (15) but NumRec and NDoc as bigint, and has
                ' Audit, SP and Send as bit NOT NULL columns. It has the same pair of account
                ' columns, NumCode1/Code1/Name1 and NumCode2/Code2/Name2, that Stock_F and ACC_K
                ' use. No view in this method reads it.
                Str = "CREATE TABLE [ACC_S] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Date] date NULL, [NumB] bigint NULL, [NumInv] nvarchar (15) NULL, [NumRec] bigint NULL, " & _
                      "[CodeInv] tinyint NULL, [NoInv] nvarchar (20) NULL, [NoInvE] nvarchar (30) NULL, [Total] float NULL, [NDoc] bigint NULL, " & _
                      "[Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [SolM] float NULL, [NumCode1] bigint NULL, [Code1] nvarchar (9) NULL, [Name1] nvarchar (50) NULL, " & _
                      "[NumCode2] bigint NULL, [Code2] nvarchar (9) NULL, [Name2] nvarchar (50) NULL, " & _
                      "[Note] nvarchar (255) NULL, [Audit] bit NOT NULL, [SP] bit NOT NULL, [Send] bit NOT NULL, [SSend] nvarchar (8) NULL, [SSendE] nvarchar (8) NULL, [UserName] nvarchar (50) NULL, " & _
                      "[LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                ' Each new SqlCommand starts with the default CommandTimeout of 30 seconds. A
                ' statement that runs longer than that on a busy server raises an exception, which
                ' ends the method like any other failure.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' ACC_T has no UUID of its own and links to a parent only through T_UUID; no view
                ' in this method joins on that column. Every ACC_T column except Id accepts NULL.
                Str = "CREATE TABLE [ACC_T] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [T_UUID] nvarchar (100) NULL, [Num] int NULL, " & _
                      "[NumK] int NULL, [NumDoc] nvarchar (100) NULL, [Amount] float NULL, [Note] nvarchar (255) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Every ACC_X column except the identity key accepts NULL, so INSERT INTO [ACC_X]
                ' DEFAULT VALUES is a valid way to add a row.
                Str = "CREATE TABLE [ACC_X] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Note] nvarchar(255) NULL, " & _
                      "[UserName] nvarchar(50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' ACC_Y is the lookup that Balance3, Balance4, Balance6, Balance8, Stock0 and
                ' Stock2 inner-join on Money. A Money value missing here removes the matching rows
                ' from all of those views. Nothing makes Money unique, so two ACC_Y rows with the
                ' same Money double the matching rows.
                Str = "CREATE TABLE [ACC_Y] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, " & _
                      "[PMoney] nvarchar (10) NULL, [SolM] float NULL, [SolN] float NULL, " & _
                      "[SolO] smallint NULL, [UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                ' SolO is smallint and accepts only whole numbers from -32768 to 32767. SolM and
                ' SolN are float, so they can hold fractions.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' ACC_Z holds one text value, Ras, of up to 50 characters per row, plus the usual
                ' UserName, LastDate and UUID columns. All of its columns except the key accept
                ' NULL.
                Str = "CREATE TABLE [ACC_Z] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Ras] nvarchar(50) NULL, " & _
                      "[UserName] nvarchar(50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Check0 to Check39 give 40 bit NOT NULL columns with no default, and each insert
                ' must set all of them.
                Str = "CREATE TABLE [Constants] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Check0] bit NOT NULL, [Check1] bit NOT NULL, " & _
                      "[Check2] bit NOT NULL, [Check3] bit NOT NULL, [Check4] bit NOT NULL, [Check5] bit NOT NULL, [Check6] bit NOT NULL, [Check7] bit NOT NULL, [Check8] bit NOT NULL, " & _
                      "[Check9] bit NOT NULL, [Check10] bit NOT NULL, [Check11] bit NOT NULL, [Check12] bit NOT NULL, [Check13] bit NOT NULL, [Check14] bit NOT NULL, [Check15] bit NOT NULL, " & _
                      "[Check16] bit NOT NULL, [Check17] bit NOT NULL, [Check18] bit NOT NULL, [Check19] bit NOT NULL, [Check20] bit NOT NULL, [Check21] bit NOT NULL, [Check22] bit NOT NULL, " & _
                      "[Check23] bit NOT NULL, [Check24] bit NOT NULL, [Check25] bit NOT NULL, [Check26] bit NOT NULL, [Check27] bit NOT NULL, [Check28] bit NOT NULL, [Check29] bit NOT NULL, " & _
                      "[Check30] bit NOT NULL, [Check31] bit NOT NULL, [Check32] bit NOT NULL, [Check33] bit NOT NULL, [Check34] bit NOT NULL, [Check35] bit NOT NULL, [Check36] bit NOT NULL, " & _
                      "[Check37] bit NOT NULL, [Check38] bit NOT NULL, [Check39] bit NOT NULL, [Stock] nvarchar (50) NULL, [SGroup] nvarchar (50) NULL, [Kind] nvarchar (50) NULL, " & _
                      "[Money] nvarchar (25) NULL, [SalePrice] nvarchar (50) NULL, [SalePriceE] nvarchar (50) NULL, [PurPrice] nvarchar (50) NULL, [PurPriceE] nvarchar (50) NULL, " & _
                      "[Code1] nvarchar (9) NULL, [Name1] nvarchar (50) NULL, [Code2] nvarchar (9) NULL, [Name2] nvarchar (50) NULL, [Code3] nvarchar (9) NULL, [Name3] nvarchar (50) NULL, " & _
                      "[Code4] nvarchar (9) NULL, [Name4] nvarchar (50) NULL, [Code5] nvarchar (9) NULL, [Name5] nvarchar (50) NULL, [Code6] nvarchar (9) NULL, [Name6] nvarchar (50) NULL, " & _
                      "[Code7] nvarchar (9) NULL, [Name7] nvarchar (50) NULL, [Code8] nvarchar (9) NULL, [Name8] nvarchar (50) NULL, " & _
                      "[Code9] nvarchar (9) NULL, [Name9] nvarchar (50) NULL, [Code10] nvarchar (9) NULL, [Name10] nvarchar (50) NULL, " & _
                      "[Code11] nvarchar (9) NULL, [Name11] nvarchar (50) NULL, [Code12] nvarchar (9) NULL, [Name12] nvarchar (50) NULL, " & _
                      "[Code13] nvarchar (9) NULL, [Name13] nvarchar (50) NULL, [Code14] nvarchar (9) NULL, [Name14] nvarchar (50) NULL, " & _
                      "[NumCode1] bigint NULL, [NumCode2] bigint NULL, [NumCode3] bigint NULL, [NumCode4] bigint NULL, [NumCode5] bigint NULL, [NumCode6] bigint NULL, " & _
                      "[NumCode7] bigint NULL, [NumCode8] bigint NULL, [NumCode9] bigint NULL, [NumCode10] bigint NULL, [NumCode11] bigint NULL, [NumCode12] bigint NULL, " & _
                      "[NumCode13] bigint NULL, [NumCode14] bigint NULL, " & _
                      "[UserName] nvarchar (50) NULL, [Title1] nvarchar (255) NULL, [Title2] nvarchar (255) NULL, [Title3] nvarchar (255) NULL, [Digits] tinyint NULL, " & _
                      "[SDataBase] nvarchar (255) NULL, [UUID] nvarchar (100) NULL)"
                ' Besides the 40 bit flags, Constants has parallel sets Code1 to Code14, Name1 to
                ' Name14 and NumCode1 to NumCode14. Digits is a tinyint, so it accepts only 0 to
                ' 255.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Emp_A keeps Hour1 and Hour2 as 5-character text, Times, Times1 and Times2 as
                ' bigint, and Hours, Hours1 and Hours2 as 10-character text. Audit is its only bit
                ' NOT NULL column, and no view in this method reads the table.
                Str = "CREATE TABLE [Emp_A] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Date] date NULL, [Hour1] nvarchar (5) NULL, [Hour2] nvarchar (5) NULL, [Times] bigint NULL, [Hours] nvarchar (10) NULL, " & _
                      "[Times1] bigint NULL, [Hours1] nvarchar (10) NULL, [Times2] bigint NULL, [Hours2] nvarchar (10) NULL, [Shift] nvarchar (20) NULL, " & _
                      "[NCustomer] bigint NULL, [CCode] nvarchar (20) NULL, [Customer] nvarchar (255) NULL, [Note] nvarchar (255) NULL, [Audit] bit NOT NULL, " & _
                      "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Emp_B has no bit columns, so every column except the key may be left out of an
                ' insert. NumRec1 is bigint, while NumRec2 is nvarchar (100), the same width as
                ' the UUID columns.
                Str = "CREATE TABLE [Emp_B] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Date] date NULL, [NumRec1] bigint NULL, [NumRec2] nvarchar (100) NULL, " & _
                      "[NoInv] nvarchar (20) NULL, [SQty] bigint NULL, [SMonth] bigint NULL, [SWeek] bigint NULL, [SYear] bigint NULL, [SSum] float NULL, [SPaid] float NULL, " & _
                      "[NumCode1] bigint NULL, [Code1] nvarchar (9) NULL, [Name1] nvarchar (50) NULL, " & _
                      "[NumCode2] bigint NULL, [Code2] nvarchar (9) NULL, [Name2] nvarchar (50) NULL, " & _
                      "[NumCode3] bigint NULL, [Code3] nvarchar (9) NULL, [Name3] nvarchar (50) NULL, " & _
                      "[Note] nvarchar (255) NULL, [UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Emp_C lines point to their parent through C_UUID and hold pay figures as float.
                ' Float stores binary fractions, so an amount such as 0.1 is held only
                ' approximately, and sums can differ slightly from decimal arithmetic.
                Str = "CREATE TABLE [Emp_C] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [C_UUID] nvarchar (100) NULL, " & _
                      "[NumP] int NULL, [Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [SolM] float NULL, [NCustomer] int NULL, [CCode] nvarchar (20) NULL, [Customer] nvarchar (255) NULL, " & _
                      "[SRate] float NULL, [SHour] float NULL, [SPaid] float NULL, [Wages] float NULL, [Extra] float NULL, " & _
                      "[Rased1] float NULL, [Rased2] float NULL, [Note] nvarchar (255) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Emp_S stores Hour1, Hour2, Times and Hours with the same types Emp_A uses, so
                ' those values copy between the two tables without conversion. Rate1 and Rate2 are
                ' float.
                Str = "CREATE TABLE [Emp_S] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Shift] nvarchar (20) NULL, [Hour1] nvarchar (5) NULL, [Hour2] nvarchar (5) NULL, " & _
                      "[Times] bigint NULL, [Hours] nvarchar (10) NULL, [Rate1] float NULL, [Rate2] float NULL, " & _
                      "[Note] nvarchar (255) NULL, [UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' The prefix ends in a comma and a space, so the first appended U column already
                ' follows a separator.
                Str = "CREATE TABLE [Emp_Users] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, "
                ' Conversion.Str puts a space before a positive number and Trim removes it, so i =
                ' 7 gives "[U7]". Each item ends with ", ", so the closing text must start with a
                ' column definition.
                For i = 1 To 99
                    ' After the last pass the text ends with "[U99] bit NOT NULL, ". The statement
                    ' below must therefore supply U100 and the closing columns, not start with a
                    ' comma.
                    Str = Str & "[U" & Trim(Conversion.Str(i)) & "] bit NOT NULL, "
                Next
                ' With the loop this gives U1 to U100, 100 bit NOT NULL columns, for 102 columns
                ' in all.
                Str = Str & "[U100] bit NOT NULL, " & "[UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Employee holds passport, residence and ID issue and expiry dates as date, and
                ' Salary as float. Its Code is nvarchar (20) with no unique constraint, so two
                ' employee rows may share the same Code.
                Str = "CREATE TABLE [Employee] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Mos] tinyint NULL, " & _
                      "[Code] nvarchar (20) NULL, [NameA] nvarchar (200) NULL, [NameE] nvarchar (200) NULL, [Salary] float NULL, [JobType] nvarchar (50) NULL, " & _
                      "[Nationality] nvarchar (50) NULL, [PassportNo] nvarchar (25) NULL, [IDNumber] nvarchar (25) NULL, [ResidentFileNo] nvarchar (20) NULL, [JoiningDate] date NULL, " & _
                      "[LeavingDate] date NULL, [PassportIssueDate] date NULL, [PassportExpiryDate] date NULL, [ResidentIssueDate] date NULL, [ResidentExpiryDate] date NULL, " & _
                      "[IDIssueDate] date NULL, [IDExpiryDate] date NULL, [Notes] nvarchar (255) NULL, " & _
                      "[Text01] nvarchar (50) NULL, [Text02] nvarchar (50) NULL, [Text03] nvarchar (50) NULL, [Text04] nvarchar (50) NULL, [Text05] nvarchar (50) NULL, " & _
                      "[Text06] nvarchar (50) NULL, [Text07] nvarchar (50) NULL, [Text08] nvarchar (50) NULL, [Text09] nvarchar (50) NULL, " & _
                      "[Text10] nvarchar (50) NULL, " & _
                      "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' List holds field entries keyed by Table_Number and Serial_Number. Field_Caption2
                ' and Field_Width each have a Def_ counterpart of the same type. Field_Type holds
                ' a single character. Unlike most tables here, List has no UUID, UserName or
                ' LastDate.
                Str = "CREATE TABLE [List] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Table_Number] int NULL, [Serial_Number] int NULL, [Field_Name] nvarchar (255) NULL, [Field_Caption1] nvarchar (255) NULL, [Field_Caption2] nvarchar (255) NULL, [Field_Width] int NULL, [Def_Field_Caption2] nvarchar (255) NULL, [Def_Field_Width] int NULL, [Field_Type] nvarchar (1) NULL)"
                ' Under default settings, a value longer than a column's declared width, such as
                ' two characters in Field_Type, raises a truncation error on insert instead of
                ' being cut short.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Others holds twenty nullable text columns of 255 characters each, numbered with
                ' two digits from Text01 to Text20, plus UUID.
                Str = "CREATE TABLE [Others] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Text01] nvarchar (255) NULL, [Text02] nvarchar (255) NULL, [Text03] nvarchar (255) NULL, [Text04] nvarchar (255) NULL, [Text05] nvarchar (255) NULL, [Text06] nvarchar (255) NULL, [Text07] nvarchar (255) NULL, [Text08] nvarchar (255) NULL, [Text09] nvarchar (255) NULL, [Text10] nvarchar (255) NULL, [Text11] nvarchar (255) NULL, [Text12] nvarchar (255) NULL, [Text13] nvarchar (255) NULL, [Text14] nvarchar (255) NULL, [Text15] nvarchar (255) NULL, [Text16] nvarchar (255) NULL, [Text17] nvarchar (255) NULL, [Text18] nvarchar (255) NULL, [Text19] nvarchar (255) NULL, [Text20] nvarchar (255) NULL, [UUID] nvarchar (100) NULL)"
                ' Others, Temp, Save and Employee all number their text columns with a leading
                ' zero, as in Text01 rather than Text1. Column names built in code must include
                ' that zero.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' These lines end in & without _, which relies on implicit line continuation; the
                ' result is the same string the & _ form produces. Alert is int, while SAlert is
                ' text of up to 10 characters.
                Str = "CREATE TABLE [Panel] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [SDesc] nvarchar (100) NULL, [Type] nvarchar (50) NULL, " &
                        "[Alert] int NULL, [SAlert] nvarchar (10) NULL, [Date] date NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Phones keeps Birthday, DateBegin and DateEnd as nvarchar (10), not date, so
                ' comparisons on them are by text. The column spelled Palce must be written
                ' exactly that way in any query.
                Str = "CREATE TABLE [Phones] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Code] nvarchar (50) NULL, [FirstName] nvarchar (100) NULL, " & _
                      "[LastName] nvarchar (100) NULL, [Father] nvarchar (100) NULL, [Mother] nvarchar (100) NULL, [Palce] nvarchar (100) NULL, [Birthday] nvarchar (10) NULL, " & _
                      "[DateBegin] nvarchar (10) NULL, [DateEnd] nvarchar (10) NULL, [Nationality] nvarchar (25) NULL, [Phone1] nvarchar (15) NULL, " & _
                      "[Phone2] nvarchar (15) NULL, [Phone3] nvarchar (15) NULL, [Fax] nvarchar (15) NULL, [EMail] nvarchar (80) NULL, [Web] nvarchar (80) NULL, [Addr1] nvarchar (50) NULL, " & _
                      "[Addr2] nvarchar (50) NULL, [Addr3] nvarchar (50) NULL, [Addr4] nvarchar (80) NULL, [Addr5] nvarchar (30) NULL, [Addr6] nvarchar (120) NULL, [Job] nvarchar (120) NULL, [Mark] nvarchar (120) NULL, " & _
                      "[ByName] nvarchar (120) NULL, [Note] nvarchar (120) NULL, " & _
                      "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                ' Phones has no bit NOT NULL columns, so an insert may give any subset of its
                ' columns.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' SAVE is a reserved word in T-SQL, so this table must stay bracketed in every
                ' query.
                Str = "CREATE TABLE [Save] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [CodeA] nvarchar (50) NULL, [FDate] date NULL, " & _
                      "[TDate] date NULL, [SMoney] nvarchar (50) NULL, [AMoney] nvarchar (50) NULL, [SName] nvarchar (255) NULL, " & _
                      "[Stock] nvarchar (70) NULL, [SGroup] nvarchar (70) NULL, [Text01] nvarchar (255) NULL, [Text02] nvarchar (255) NULL, [Text03] nvarchar (255) NULL, " & _
                      "[Text04] nvarchar (255) NULL, [Text05] nvarchar (255) NULL, [Text06] nvarchar (255) NULL, " & _
                      "[Text07] nvarchar (255) NULL, [Text08] nvarchar (255) NULL, [Text09] nvarchar (255) NULL, " & _
                      "[Text10] nvarchar (255) NULL)"
                ' Save has no UUID, UserName or LastDate columns, unlike most tables here, so its
                ' rows are found only by Id or by their own values.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Stock_A is the item table the stock views read through StockAB. Stock0, Stock2
                ' and Balance8 match Stock_G.Code to its Code, compare the line's Type with Type1,
                ' Type2 and GCode, and cast NoPecE to float. Gather, DefType and SP are bit NOT
                ' NULL. Code has no unique constraint, so two items with one Code both match every
                ' line carrying that Code.
                Str = "CREATE TABLE [Stock_A] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Code] nvarchar (20) NULL, " & _
                      "[NameA] nvarchar (50) NULL, [NameE] nvarchar (50) NULL, [NoPec] nvarchar (9) NULL, [NoPecE] nvarchar (9) NULL, [Gather] bit NOT NULL, [FileName] nvarchar (255) NULL, [GNum] bigint NULL, [GCode] nvarchar (10) NULL, " & _
                      "[SGroup] nvarchar (50) NULL, [Quality] nvarchar (80) NULL, [Mensure] nvarchar (50) NULL, [Source] nvarchar (50) NULL, [Place] nvarchar (50) NULL, " & _
                      "[Maker] nvarchar (50) NULL, [Color] nvarchar (50) NULL, [Origin] nvarchar (50) NULL, [Style] nvarchar (50) NULL, " & _
                      "[Type1] nvarchar (10) NULL, [Type2] nvarchar (10) NULL, [Serial1] nvarchar (30) NULL, [Serial2] nvarchar (30) NULL, [NumType] float NULL, [DefType] bit NOT NULL, " & _
                      "[NumLow] float NULL, [NumHigh] float NULL, [FNum1] float NULL, [FNum2] float NULL, [NumIn1] float NULL, [NumIn2] float NULL, [NumOut1] float NULL, [NumOut2] float NULL, " & _
                      "[NumNow1] float NULL, [NumNow2] float NULL, [UFNum1] float NULL, [UFNum2] float NULL, [UNumIn1] float NULL, [UNumIn2] float NULL, [UNumOut1] float NULL, [UNumOut2] float NULL, " & _
                      "[UNumNow1] float NULL, [UNumNow2] float NULL, " & _
                      "[NH] float NULL, [VAT] float NULL, [Gift] float NULL, [NumG] bigint NULL, [CodeG] nvarchar (20) NULL, [TypeG1] nvarchar (10) NULL, [NumT] float NULL, [TypeG2] nvarchar (10) NULL, " & _
                      "[Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [NoTK] nvarchar (25) NULL, [NoTKE] nvarchar (25) NULL, " & _
                      "[Pur01] float NULL, [Pur02] float NULL, [Pur03] float NULL, [Pur04] float NULL, [Pur05] float NULL, [Pur06] float NULL, " & _
                      "[Pur11] float NULL, [Pur12] float NULL, [Pur13] float NULL, [Pur14] float NULL, [Pur15] float NULL, [Pur16] float NULL, " & _
                      "[PurF11] float NULL, [PurF12] float NULL, [PurF21] float NULL, [PurF22] float NULL, " & _
                      "[Sale01] float NULL, [Sale02] float NULL, [Sale03] float NULL, [Sale04] float NULL, [Sale05] float NULL, [Sale06] float NULL, " & _
                      "[Sale11] float NULL, [Sale12] float NULL, [Sale13] float NULL, [Sale14] float NULL, [Sale15] float NULL, [Sale16] float NULL, " & _
                      "[LSale1] float NULL, [OSale1] float NULL, [WSale1] float NULL, [ASale1] float NULL, " & _
                      "[LSale2] float NULL, [OSale2] float NULL, [WSale2] float NULL, [ASale2] float NULL, [Rased1] float NULL, [Rased2] float NULL, [SolRet] float NULL, " & _
                      "[Note] nvarchar (120) NULL, [SP] bit NOT NULL, [SSelect] nvarchar (1) NULL, [UserName] nvarchar (50) NULL, " & _
                      "[LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' B_UUID holds the UUID of the Stock_A item; StockAB joins on it.
                Str = "CREATE TABLE [Stock_B] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [B_UUID] nvarchar (100) NULL, " & _
                      "[Code] nvarchar (20) NULL, [Stock] nvarchar (50) NULL, [Mensure] nvarchar (50) NULL, [Color] nvarchar (50) NULL, [FNum1] float NULL, [FNum2] float NULL, " & _
                      "[NumIn1] float NULL, [NumIn2] float NULL, [NumOut1] float NULL, [NumOut2] float NULL, [NumNow1] float NULL, [NumNow2] float NULL, " & _
                      "[UFNum1] float NULL, [UFNum2] float NULL, [UNumIn1] float NULL, [UNumIn2] float NULL, [UNumOut1] float NULL, [UNumOut2] float NULL, [UNumNow1] float NULL, [UNumNow2] float NULL, " & _
                      "[Pur01] float NULL, [Pur02] float NULL, [Pur03] float NULL, [Pur04] float NULL, [Pur05] float NULL, [Pur06] float NULL, " & _
                      "[Pur11] float NULL, [Pur12] float NULL, [Pur13] float NULL, [Pur14] float NULL, [Pur15] float NULL, [Pur16] float NULL, " & _
                      "[PurF11] float NULL, [PurF12] float NULL, [PurF21] float NULL, [PurF22] float NULL, [Sale01] float NULL, [Sale02] float NULL, " & _
                      "[Sale03] float NULL, [Sale04] float NULL, [Sale05] float NULL, [Sale06] float NULL, [Sale11] float NULL, [Sale12] float NULL, " & _
                      "[Sale13] float NULL, [Sale14] float NULL, [Sale15] float NULL, [Sale16] float NULL, [LSale1] float NULL, [OSale1] float NULL, [WSale1] float NULL, " & _
                      "[ASale1] float NULL, [LSale2] float NULL, [OSale2] float NULL, [WSale2] float NULL, [ASale2] float NULL, [Rased1] float NULL, [Rased2] float NULL, [SolRet] float NULL)"
                ' Stock_B has no bit, UserName, LastDate or UUID columns of its own. An insert may
                ' give only B_UUID and the figures it needs, and the rest stay NULL and show as
                ' NULL B_ columns in StockAB.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Stock_C lines link to a parent through C_UUID. TPrice is text, while UPrice and
                ' Total are float. No view in this method reads Stock_C.
                Str = "CREATE TABLE [Stock_C] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " &
                       "[C_UUID] nvarchar (100) NULL, [NumCode] bigint NULL, " &
                       "[Code] nvarchar (20) NULL, [Name] nvarchar (50) NULL, [Mensure] nvarchar (50) NULL, [Color] nvarchar (50) NULL, [Type] nvarchar (10) NULL, [Qty] float NULL, " &
                       "[TPrice] nvarchar (25) NULL, [UPrice] float NULL, " &
                       "[Total] float NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' NumInv is matched against ACC_D.UUID in Balance5, Balance2 and Balance1, and
                ' against Stock_F.UUID in Balance7. Its width therefore matches those UUID
                ' columns.
                Str = "CREATE TABLE [Stock_D] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [NumInv] nvarchar (100) NULL, [CodeA] nvarchar (20) NULL, " &
                       "[CodeB] nvarchar (20) NULL, [Date] date NULL, [UPrice] float NULL, " &
                       "[Money] nvarchar (25) NULL, [SolM] float NULL, [Type] nvarchar (10) NULL)"
                ' Stock_D has no UUID and no bit columns. CodeA, CodeB and UPrice decide whether a
                ' row appears in SStock_D, in CStock_D or in neither.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Stock_F is the header for Stock_G lines. CodeInv, a tinyint from 0 to 255, sets
                ' the sign and side of each line in Stock_F_G. Total, SolH, MVAT and SolOther are
                ' spread over its lines, and characters 3 to 5 and 7 to 9 of RMoney scale
                ' NetTotal. Audit, SP and Send are bit NOT NULL, and Stock0 counts only rows with
                ' Send set.
                Str = "CREATE TABLE [Stock_F] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Date] date NULL, [NumB] bigint NULL, [NumInv] nvarchar (15) NULL, [NumOrder] nvarchar (15) NULL, [NumRec] bigint NULL, " &
                      "[CodeInv] tinyint NULL, [NoInv] nvarchar (20) NULL, [NoInvE] nvarchar (30) NULL, [Total] float NULL, [SolNet] float NULL, [SolH] float NULL, [SolOther] float NULL, [SolD] float NULL, [SolPay] float NULL, [SolRet] float NULL, " &
                      "[MVAT] float NULL, [Discount] float NULL, " &
                      "[Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [SolM] float NULL, [NumCode] bigint NULL, [Code] nvarchar (9) NULL, [Name] nvarchar (50) NULL, " &
                      "[NCustomer] bigint NULL, [CCode] nvarchar (20) NULL, [Customer] nvarchar (255) NULL, [TSale] nvarchar (25) NULL, [TSaleE] nvarchar (25) NULL, " &
                      "[TPay] nvarchar (20) NULL, [TPayE] nvarchar (20) NULL, " &
                      "[PayTime] int NULL, [Note] nvarchar (255) NULL, [SalesMan] nvarchar (50) NULL, [Audit] bit NOT NULL, [SP] bit NOT NULL, " &
                      "[Send] bit NOT NULL, [SSend] nvarchar (8) NULL, [SSendE] nvarchar (8) NULL, " &
                      "[Pay] nvarchar (7) NULL, [PayE] nvarchar (7) NULL, " &
                      "[Payment] float NULL, " &
                      "[CPay] int NULL, [FPay] date NULL, [UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                ' Stock_F's identity key is Number, while NumInv is nvarchar (15). Stock_F_G
                ' exposes both, and Balance8 and Balance7 carry the header Number as their first
                ' column.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' G_UUID holds the UUID of the Stock_F header that Stock_F_G joins on. Gather is
                ' NOT NULL, so every line falls on one side of the Gather 'True' and 'False'
                ' tests.
                Str = "CREATE TABLE [Stock_G] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " &
                       "[G_UUID] nvarchar (100) NULL, [Num] int NULL, [Stock] nvarchar (50) NULL, [SGroup] nvarchar (50) NULL, [NumCode] int NULL, [Code] nvarchar (20) NULL, [Name] nvarchar (50) NULL, [Serial] nvarchar (30) NULL, " &
                       "[BarCode] nvarchar (30) NULL, [Note] nvarchar (50) NULL, " &
                       "[Mensure] nvarchar (50) NULL, [Color] nvarchar (50) NULL, [Date1] date NULL, [Date2] date NULL, [Type] nvarchar (10) NULL, [TypeE] nvarchar (10) NULL, " &
                       "[Discount] float NULL, [VAT] float NULL, [Qty] float NULL, [UPrice] float NULL, " &
                       "[Total] float NULL, [TVAT] float NULL, [SolRet] float NULL, [Gather] bit NOT NULL)"
                ' Stock_G stores VAT as float, so the VAT = 0 and VAT = 1 tests in Stock_F_G and
                ' Balance7 match only those exact values. A line whose VAT is anything else, such
                ' as 0.15, fails both tests.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Stock_H keeps most of its data in ntext columns. SQL Server does not allow ntext
                ' in = comparisons, GROUP BY or ORDER BY, so filters on them need LIKE or a cast
                ' to nvarchar(max). Names such as SUUDI and SingedXML must be used exactly as
                ' written. No view in this method reads the table.
                Str = "CREATE TABLE [Stock_H] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [H_UUID] nvarchar (100) NULL, [InvTypeName] nvarchar (50) NULL, " &
                      "[InvTypeCode] nvarchar (50) NULL, [SUUDI] nvarchar (100) NULL, " &
                      "[InvoiceHash] ntext NULL, [PIH] ntext NULL, [QRCode] ntext NULL, [SingedXML] ntext NULL, [EncodedInvoice] ntext NULL, [SingedXMLFileName] ntext NULL, [Uploaded] int NULL, [DateUpload] nvarchar (10) NULL, [TimeUpload] nvarchar (10) NULL, " &
                      "[Others1] ntext NULL, [Others2] ntext NULL, [Others3] ntext NULL, [Others4] ntext NULL, [Others5] ntext NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Stock_I lines hang off a parent through I_UUID and hold a description, an Amount
                ' and a note. No view in this method reads them.
                Str = "CREATE TABLE [Stock_I] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [I_UUID] nvarchar (100) NULL, " &
                       "[Num] int NULL, [SDesc] nvarchar (100) NULL, [Amount] float NULL, " &
                       "[Note] nvarchar (80) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Stock_J's NumInv is nvarchar (100), the width of the UUID columns, while NumDoc
                ' and NumCode are bigint. Every column except Id accepts NULL.
                Str = "CREATE TABLE [Stock_J] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " &
                       "[NumInv] nvarchar (100) NULL, [NumDoc] bigint NULL, [NumCode] bigint NULL, [Code] nvarchar (9) NULL, " &
                       "[CCode] nvarchar (20) NULL, [Date] date NULL, " &
                       "[Payment] float NULL, [Note] nvarchar (255) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Stock_L is the header half of Stock_L_M. It shares many column names with
                ' Stock_F but has no CodeInv, so none of the sign or side logic of Stock_F_G
                ' applies to its lines. Audit, SP and Send are bit NOT NULL.
                Str = "CREATE TABLE [Stock_L] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [Date] date NULL, [NumB] bigint NULL, [NumInv] nvarchar (15) NULL, [NumRec] bigint NULL, [NoInv] nvarchar (20) NULL, " &
                      "[NoInvE] nvarchar (30) NULL, [Total] float NULL, [SolNet] float NULL, [SolH] float NULL, [SolD] float NULL, [Discount] float NULL, " &
                      "[Money] nvarchar (25) NULL, [RMoney] nvarchar (10) NULL, [SolM] float NULL, [NumCode] bigint NULL, [Code] nvarchar (9) NULL, [Name] nvarchar (50) NULL, " &
                      "[NCustomer] bigint NULL, [CCode] nvarchar (20) NULL, [Customer] nvarchar (255) NULL, [Note] nvarchar (255) NULL, [SalesMan] nvarchar (50) NULL, " &
                      "[Audit] bit NOT NULL, [SP] bit NOT NULL, [Send] bit NOT NULL, [SSend] nvarchar (8) NULL, [SSendE] nvarchar (8) NULL, " &
                      "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' M_UUID holds the UUID of the Stock_L header that Stock_L_M joins on.
                Str = "CREATE TABLE [Stock_M] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, [M_UUID] nvarchar (100) NULL, " &
                      "[Num] int NULL, [Name] nvarchar (75) NULL, [Qty] float NULL, [UPrice] float NULL, " &
                      "[Total] float NULL, [Note] nvarchar (80) NULL)"
                ' Stock_M lines reach their header through M_UUID in Stock_L_M. A line whose
                ' M_UUID matches no Stock_L UUID is left out of that view.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Stock_V and Stock_W below have identical columns: a 10-character Code, a Name, a
                ' Note and the usual UserName, LastDate and UUID. Only the table name differs.
                Str = "CREATE TABLE [Stock_V] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " &
                       "[Code] nvarchar (10) NULL, [Name] nvarchar (50) NULL, [Note] nvarchar (80) NULL, " &
                       "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Neither Stock_V nor Stock_W is read by any view in this method. Both accept NULL
                ' in every column except Number.
                Str = "CREATE TABLE [Stock_W] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " &
                       "[Code] nvarchar (10) NULL, [Name] nvarchar (50) NULL, [Note] nvarchar (80) NULL, " &
                       "[UserName] nvarchar (50) NULL, [LastDate] date NULL, [UUID] nvarchar (100) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Temp keys on Id, and its Number column is an ordinary nullable bigint, so
                ' several rows may share one Number. Money1 and Money2 are text, not numbers, so
                ' sorting them follows text order.
                Str = "CREATE TABLE [Temp] ([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " &
                       "[Number] bigint NULL, [Total1] nvarchar (255) NULL, [Total2] nvarchar (255) NULL, " &
                       "[Money1] nvarchar (50) NULL, [Money2] nvarchar (50) NULL, [Text01] nvarchar (255) NULL, [Text02] nvarchar (255) NULL, [Text03] nvarchar (255) NULL, " &
                       "[Text04] nvarchar (255) NULL, [Text05] nvarchar (255) NULL, [Text06] nvarchar (255) NULL, " &
                       "[Text07] nvarchar (255) NULL, [Text08] nvarchar (255) NULL, [Text09] nvarchar (255) NULL, [Text10] nvarchar (255) NULL)"
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If

                ' Users keeps UserName and PassWord as nvarchar (50). Net and Code are bit NOT
                ' NULL, and the fixed part ends without a comma, so the loop below supplies the
                ' separator before each U column.
                Str = "CREATE TABLE [Users] ([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " &
                       "[UserName] nvarchar (50) NULL, [PassWord] nvarchar (50) NULL, [Net] bit NOT NULL, [Code] bit NOT NULL"
                ' Here the separator goes before each column, because the fixed prefix ends
                ' without a comma. Example: i = 12 adds ", [U12] bit NOT NULL".
                For i = 1 To 169
                    ' After the last pass, the text ends with "[U169] bit NOT NULL" and no
                    ' trailing comma. The closing line relies on that when it adds ", [UUID]".
                    Str = Str & ", [U" & Trim(Conversion.Str(i)) & "] bit NOT NULL"
                Next
                ' The table ends with 175 columns. Net, Code and U1 to U169 are NOT NULL with no
                ' default, so an insert must give all 171 of them.
                Str = Str & ", [UUID] nvarchar (100) NULL)"
                ' Users is the last table. Once it is created, control falls through to the views,
                ' which are built whether or not QueryOnly was set.
                If IsHistory = True Then
                    His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                    His_GSQLCmd.ExecuteNonQuery()
                Else
                    GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                End If
            End If

            ' Joins each item to its Stock_B rows by UUID. An item with no Stock_B row is missing
            ' from every stock view built on this one, and an item with two rows appears twice.
            ' Stock_B columns that share a name with Stock_A ones carry a B_ prefix; Stock is not
            ' prefixed because Stock_A has no such column.
            Str = "CREATE VIEW StockAB ([Number], [Code], [NameA], [NameE], [NoPec], [NoPecE], [Gather], [FileName], [GNum], [GCode], [SGroup], [Quality], [Mensure], [Source], [Place], [Maker], [Color], " &
                  "[Origin], [Style], [Type1], [Type2], [Serial1], [Serial2], [NumType], [DefType], [NumLow], [NumHigh], [FNum1], [FNum2], [NumIn1], [NumIn2], [NumOut1], [NumOut2], [NumNow1], [NumNow2], " &
                  "[UFNum1], [UFNum2], [UNumIn1], [UNumIn2], [UNumOut1], [UNumOut2], [UNumNow1], [UNumNow2], " &
                  "[NH], [VAT], [Gift], [NumG], [CodeG], [TypeG1], [NumT], [TypeG2], [Money], [RMoney], [NoTK], [NoTKE], " &
                  "[Pur01], [Pur02], [Pur03], [Pur04], [Pur05], [Pur06], [Pur11], [Pur12], [Pur13], [Pur14], [Pur15], [Pur16], " &
                  "[PurF11], [PurF12], [PurF21], [PurF22], " &
                  "[Sale01], [Sale02], [Sale03], [Sale04], [Sale05], [Sale06], [Sale11], [Sale12], [Sale13], [Sale14], [Sale15], [Sale16], " &
                  "[LSale1], [OSale1], [WSale1], [ASale1], [LSale2], [OSale2], [WSale2], [ASale2], [Rased1], [Rased2], [SolRet], [Note], [SP], [SSelect], [UserName], [LastDate], " &
                  "[Stock], [B_Mensure], [B_Color], [B_FNum1], [B_FNum2], [B_NumIn1], [B_NumIn2], " &
                  "[B_NumOut1], [B_NumOut2], [B_NumNow1], [B_NumNow2], [B_UFNum1], [B_UFNum2], " &
                  "[B_UNumIn1], [B_UNumIn2], [B_UNumOut1], [B_UNumOut2], [B_UNumNow1], [B_UNumNow2], " &
                  "[B_Pur01], [B_Pur02], [B_Pur03], [B_Pur04], [B_Pur05], [B_Pur06], [B_Pur11], [B_Pur12], [B_Pur13], [B_Pur14], [B_Pur15], [B_Pur16], " &
                  "[B_PurF11], [B_PurF12], [B_PurF21], [B_PurF22], " &
                  "[B_Sale01], [B_Sale02], [B_Sale03], [B_Sale04], [B_Sale05], [B_Sale06], [B_Sale11], [B_Sale12], [B_Sale13], [B_Sale14], [B_Sale15], [B_Sale16], " &
                  "[B_LSale1], [B_OSale1], [B_WSale1], [B_ASale1], [B_LSale2], [B_OSale2], [B_WSale2], [B_ASale2], [B_Rased1], [B_Rased2], [B_SolRet], [UUID]) " &
                  "AS SELECT Stock_A.Number, Stock_A.Code, Stock_A.NameA, Stock_A.NameE, Stock_A.NoPec, Stock_A.NoPecE, Stock_A.Gather, Stock_A.FileName, Stock_A.GNum, Stock_A.GCode, Stock_A.SGroup, " &
                  "Stock_A.Quality, Stock_A.Mensure, Stock_A.Source, Stock_A.Place, Stock_A.Maker, Stock_A.Color, Stock_A.Origin, Stock_A.Style, Stock_A.Type1, Stock_A.Type2, Stock_A.Serial1, " &
                  "Stock_A.Serial2, Stock_A.NumType, Stock_A.DefType, Stock_A.NumLow, Stock_A.NumHigh, Stock_A.FNum1, Stock_A.FNum2, Stock_A.NumIn1, Stock_A.NumIn2, Stock_A.NumOut1, Stock_A.NumOut2, " &
                  "Stock_A.NumNow1, Stock_A.NumNow2, Stock_A.UFNum1, Stock_A.UFNum2, Stock_A.UNumIn1, Stock_A.UNumIn2, Stock_A.UNumOut1, Stock_A.UNumOut2, Stock_A.UNumNow1, Stock_A.UNumNow2, " &
                  "Stock_A.NH, Stock_A.VAT, Stock_A.Gift, Stock_A.NumG, Stock_A.CodeG, Stock_A.TypeG1, Stock_A.NumT, Stock_A.TypeG2, Stock_A.Money, Stock_A.RMoney, Stock_A.NoTK, Stock_A.NoTKE, " &
                  "Stock_A.Pur01, Stock_A.Pur02, Stock_A.Pur03, Stock_A.Pur04, Stock_A.Pur05, Stock_A.Pur06, " &
                  "Stock_A.Pur11, Stock_A.Pur12, Stock_A.Pur13, Stock_A.Pur14, Stock_A.Pur15, Stock_A.Pur16, " &
                  "Stock_A.PurF11, Stock_A.PurF12, Stock_A.PurF21, Stock_A.PurF22, " &
                  "Stock_A.Sale01, Stock_A.Sale02, Stock_A.Sale03, Stock_A.Sale04, Stock_A.Sale05, Stock_A.Sale06, " &
                  "Stock_A.Sale11, Stock_A.Sale12, Stock_A.Sale13, Stock_A.Sale14, Stock_A.Sale15, Stock_A.Sale16, " &
                  "Stock_A.LSale1, Stock_A.OSale1, Stock_A.WSale1, Stock_A.ASale1, " &
                  "Stock_A.LSale2, Stock_A.OSale2, Stock_A.WSale2, Stock_A.ASale2, " &
                  "Stock_A.Rased1, Stock_A.Rased2, Stock_A.SolRet, " &
                  "Stock_A.Note, Stock_A.SP, Stock_A.SSelect, Stock_A.UserName, Stock_A.LastDate, " &
                  "Stock_B.Stock, Stock_B.Mensure, Stock_B.Color, Stock_B.FNum1, Stock_B.FNum2, Stock_B.NumIn1, Stock_B.NumIn2, " &
                  "Stock_B.NumOut1, Stock_B.NumOut2, Stock_B.NumNow1, Stock_B.NumNow2, Stock_B.UFNum1, Stock_B.UFNum2, " &
                  "Stock_B.UNumIn1, Stock_B.UNumIn2, Stock_B.UNumOut1, Stock_B.UNumOut2, Stock_B.UNumNow1, Stock_B.UNumNow2, " &
                  "Stock_B.Pur01, Stock_B.Pur02, Stock_B.Pur03, Stock_B.Pur04, Stock_B.Pur05, Stock_B.Pur06, " &
                  "Stock_B.Pur11, Stock_B.Pur12, Stock_B.Pur13, Stock_B.Pur14, Stock_B.Pur15, Stock_B.Pur16, " &
                  "Stock_B.PurF11, Stock_B.PurF12, Stock_B.PurF21, Stock_B.PurF22, " &
                  "Stock_B.Sale01, Stock_B.Sale02, Stock_B.Sale03, Stock_B.Sale04, Stock_B.Sale05, Stock_B.Sale06, " &
                  "Stock_B.Sale11, Stock_B.Sale12, Stock_B.Sale13, Stock_B.Sale14, Stock_B.Sale15, Stock_B.Sale16, " &
                  "Stock_B.LSale1, Stock_B.OSale1, Stock_B.WSale1, Stock_B.ASale1, " &
                  "Stock_B.LSale2, Stock_B.OSale2, Stock_B.WSale2, Stock_B.ASale2, " &
                  "Stock_B.Rased1, Stock_B.Rased2, Stock_B.SolRet, " &
                  "Stock_A.UUID " &
                  "FROM Stock_A INNER JOIN Stock_B ON Stock_A.UUID = Stock_B.B_UUID"
            ' StockAB returns Stock_A's Number and UUID but not Stock_B's B_UUID, so two rows for
            ' one item share the same Number and UUID. Stock0, Stock2 and Balance8 join StockAB on
            ' Code, not on UUID.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' One row per ACC_E line joined to its ACC_D header. Headers with no lines do not
            ' appear, and ACC_E columns that clash with header names get an E_ prefix. Amount is
            ' Maden + Daen; for example 150 and 0 give 150. A NULL in either one makes Amount
            ' NULL. The Balance views read from this view, so it must be created first.
            Str = "CREATE VIEW ACC_D_E ([Number], [Date], [NumB], [NumRec], " &
                  "[NumInv], [Code], [NoInv], [NoInvE], " &
                  "[Maden], [Daen], [Betwen], [Money], [RMoney], [SolM], [NumCodeD], " &
                  "[CodeD], [NameD], [Note], [Abeer], [SP], [Audit], [Send], [SSend], [SSendE], [UserName], [LastDate], " &
                  "[UUID], [Num], [E_Money], [E_RMoney], [E_SolM], [NumCode], [E_Code], [Name], [E_Maden], " &
                  "[E_Daen], [E_Note], [E_Abeer], [SNumInv], [E_NumInv], [SNumDoc], [NumDoc], [Type], " &
                  "[NCustomer], [CCode], [Customer], [E_Date], " &
                  "[Amount])" &
                  " AS SELECT ACC_D.Number, ACC_D.Date, ACC_D.NumB, ACC_D.NumRec, " &
                  "ACC_D.NumInv, ACC_D.Code, ACC_D.NoInv, ACC_D.NoInvE, " &
                  "ACC_D.Maden, ACC_D.Daen, ACC_D.Betwen, ACC_D.Money, ACC_D.RMoney, ACC_D.SolM, ACC_D.NumCodeD, ACC_D.CodeD, " &
                  "ACC_D.NameD, ACC_D.Note, ACC_D.Abeer, ACC_D.SP, ACC_D.Audit, ACC_D.Send, ACC_D.SSend, ACC_D.SSendE, ACC_D.UserName, " &
                  "ACC_D.LastDate, ACC_D.UUID, ACC_E.Num, ACC_E.Money, ACC_E.RMoney, ACC_E.SolM, ACC_E.NumCode, ACC_E.Code, " &
                  "ACC_E.Name, ACC_E.Maden, ACC_E.Daen, ACC_E.Note, ACC_E.Abeer, ACC_E.SNumInv, ACC_E.NumInv, ACC_E.SNumDoc, " &
                  "ACC_E.NumDoc, ACC_E.Type, ACC_E.NCustomer, ACC_E.CCode, ACC_E.Customer, ACC_E.Date, " &
                  "(ACC_D.Maden + ACC_D.Daen)" &
                  " FROM ACC_D INNER JOIN ACC_E ON ACC_D.UUID = ACC_E.E_UUID"
            ' Amount adds the header's Maden and Daen, not the line's, so every line of one header
            ' repeats it. Example: a header with Maden 150 and three lines gives three rows with
            ' Amount 150, and summing Amount over the view gives 450.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' ACC_D_E keeps ACC_D.Code, a tinyint, as Code, and renames ACC_E.Code, the
                ' nvarchar account code, to E_Code. Balance3 matches ACC_A on E_Code, and Balance4
                ' matches it on the header's CodeD.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Only Stock_D rows with CodeA '', CodeB 'BB' and UPrice 0. A NULL in any of the three
            ' fails the filter. Balance5, Balance2 and Balance1 look up their D_SolM here.
            Str = "CREATE VIEW SStock_D ([NumInv], [CodeA], [CodeB], [Date], [UPrice], " &
                   "[Money], [SolM], [Type]) AS " &
                   "SELECT Stock_D.NumInv, Stock_D.CodeA, Stock_D.CodeB, Stock_D.Date, Stock_D.UPrice, " &
                   "Stock_D.Money, Stock_D.SolM, Stock_D.Type " &
                   "FROM Stock_D " &
                   "WHERE Stock_D.CodeA = '' And Stock_D.CodeB = 'BB' And Stock_D.UPrice = 0"
            ' Because UPrice is float, SStock_D keeps only rows whose UPrice is exactly 0; a value
            ' such as 0.0001 is left out. The Balance views read only its NumInv, Money and SolM.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Same filter as SStock_D but with CodeB 'AA'. It feeds only Balance7's D_SolM.
            Str = "CREATE VIEW CStock_D ([NumInv], [CodeA], [CodeB], [Date], [UPrice], " &
                   "[Money], [SolM], [Type]) AS " &
                   "SELECT Stock_D.NumInv, Stock_D.CodeA, Stock_D.CodeB, Stock_D.Date, Stock_D.UPrice, " &
                   "Stock_D.Money, Stock_D.SolM, Stock_D.Type " &
                   "FROM Stock_D " &
                   "WHERE Stock_D.CodeA = '' And Stock_D.CodeB = 'AA' And Stock_D.UPrice = 0"
            ' No Stock_D row can be in both SStock_D and CStock_D, because CodeB cannot equal 'AA'
            ' and 'BB' at once. A row with any other CodeB is in neither view.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Joins ACC_D_E lines to ACC_B on CCode. Lines whose CCode has no ACC_B row, and
            ' accounts whose Money has no ACC_Y row, are dropped by the inner joins.
            Str = "CREATE VIEW Balance6 ([UUID], [SCode], [Name], [CodeR], [Money], [NameD], [E_Date], [Code], [NoInv], [NoInvE], " &
                   "[Send], [E_Money], [E_SolM], [S_Maden], [S_Daen], [Y_SolM], [D_UUID], [SP]) AS SELECT ACC_B.UUID, ACC_B.Code, " &
                   "ACC_B.Name, ACC_B.CodeR, ACC_B.Money, ACC_D_E.NameD, ACC_D_E.E_Date, ACC_D_E.Code, ACC_D_E.NoInv, " &
                   "ACC_D_E.NoInvE, ACC_D_E.Send, ACC_D_E.E_Money, ACC_D_E.E_SolM, ACC_D_E.E_Maden, ACC_D_E.E_Daen, " &
                   "ACC_Y.SolM, ACC_D_E.UUID, ACC_D_E.SP FROM (ACC_D_E INNER JOIN " &
                   "ACC_B ON ACC_D_E.CCode = ACC_B.Code) INNER JOIN ACC_Y ON ACC_B.Money = ACC_Y.Money"
            ' In Balance6, SCode, Name, CodeR and Money come from ACC_B, while S_Maden and S_Daen
            ' are the line's E_Maden and E_Daen. D_UUID is the header UUID that Balance5 uses to
            ' find SStock_D rows. Balance6 has no NameR column, unlike Balance3 and Balance4.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' Balance6 exposes E_Date, the line's date, not the header's Date. Date filters on
                ' it therefore follow each line, even when lines of one header carry different
                ' dates.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Adds D_SolM from SStock_D, matched on the header UUID and Money. It is 1 when no row
            ' matches, so a product with it leaves amounts unchanged. Duplicate SStock_D rows for
            ' one header and Money repeat the line. Balance6 and SStock_D must already exist.
            Str = "CREATE VIEW Balance5 ([UUID], [SCode], [Name], [CodeR], [Money], [NameD], [E_Date], [Code], [NoInv], [NoInvE], " &
                   "[Send], [E_Money], [E_SolM], [S_Maden], [S_Daen], [D_SolM], [Y_SolM], [SP]) AS SELECT Balance6.UUID, " &
                   "Balance6.SCode, Balance6.Name, Balance6.CodeR, Balance6.Money, Balance6.NameD, Balance6.E_Date, Balance6.Code, " &
                   "Balance6.NoInv, Balance6.NoInvE, Balance6.Send, Balance6.E_Money, Balance6.E_SolM, Balance6.S_Maden, " &
                   "Balance6.S_Daen, CASE WHEN SStock_D.SolM Is Null THEN 1 ELSE SStock_D.SolM END, Balance6.Y_SolM, " &
                   "Balance6.SP FROM Balance6 LEFT JOIN SStock_D ON " &
                   "(Balance6.D_UUID = SStock_D.NumInv) AND (Balance6.Money = SStock_D.Money)"
            ' Balance5 leaves D_UUID out of its column list, so a query on Balance5 cannot reach
            ' back to the header; Balance2 and Balance1 keep it. Its SStock_D join compares
            ' Balance6.Money, which is the ACC_B account's Money, not the line's E_Money.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Joins ACC_A to the lines on the header's CodeD. Columns are named by position, so
            ' here S_Daen receives E_Maden and S_Maden receives E_Daen, the reverse of Balance3
            ' and Balance6. Balance2 passes these columns through under the same names.
            Str = "CREATE VIEW Balance4 ([UUID], [SCode], [Name], [CodeR], [NameR], [Money], [NameD], [E_Date], [Code], [NoInv], [NoInvE], " &
                  "[Send], [E_Money], [E_SolM], [S_Daen], [S_Maden], [Y_SolM], [D_UUID], [SP]) AS SELECT ACC_A.UUID, " &
                  "ACC_A.Code, ACC_A.Name, ACC_A.CodeR, ACC_A.NameR, ACC_A.Money, ACC_D_E.NameD, ACC_D_E.E_Date, " &
                  "ACC_D_E.Code, ACC_D_E.NoInv, ACC_D_E.NoInvE, ACC_D_E.Send, ACC_D_E.E_Money, ACC_D_E.E_SolM, " &
                  "ACC_D_E.E_Maden, ACC_D_E.E_Daen, ACC_Y.SolM, ACC_D_E.UUID, ACC_D_E.SP FROM (ACC_D_E INNER JOIN " &
                  "ACC_A ON ACC_D_E.CodeD = ACC_A.Code) INNER JOIN ACC_Y ON ACC_A.Money = ACC_Y.Money"
            ' Balance4 matches ACC_A on the header's CodeD, so every line of one header maps to
            ' the same ACC_A account, whatever each line's own code is. Its Money is ACC_A.Money,
            ' and both the ACC_Y join and Balance2's SStock_D join use it.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' Balance4 and Balance3 expose ACC_A's NameR. Balance6 has no such column, because
                ' it does not select ACC_B's NameR.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Same shape as Balance4, but ACC_A is matched on the line's E_Code, and S_Maden and
            ' S_Daen keep the line's Maden and Daen.
            Str = "CREATE VIEW Balance3 ([UUID], [SCode], [Name], [CodeR], [NameR], [Money], [NameD], [E_Date], [Code], [NoInv], [NoInvE], " &
                  "[Send], [E_Money], [E_SolM], [S_Maden], [S_Daen], [Y_SolM], [D_UUID], [SP]) AS SELECT ACC_A.UUID, " &
                   "ACC_A.Code, ACC_A.Name, ACC_A.CodeR, ACC_A.NameR, ACC_A.Money, ACC_D_E.NameD, ACC_D_E.E_Date, " &
                   "ACC_D_E.Code, ACC_D_E.NoInv, ACC_D_E.NoInvE, ACC_D_E.Send, ACC_D_E.E_Money, ACC_D_E.E_SolM, " &
                   "ACC_D_E.E_Maden, ACC_D_E.E_Daen, ACC_Y.SolM, ACC_D_E.UUID, ACC_D_E.SP FROM (ACC_D_E INNER JOIN " &
                   "ACC_A ON ACC_D_E.E_Code = ACC_A.Code) INNER JOIN ACC_Y ON ACC_A.Money = ACC_Y.Money"
            ' Balance3 can pair each line with a different ACC_A account, chosen by that line's
            ' E_Code. A line whose E_Code has no ACC_A row is dropped, and Balance1 reads what
            ' remains.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Adds D_SolM to Balance4 the same way Balance5 does for Balance6, with the same
            ' fallback to 1.
            Str = "CREATE VIEW Balance2 ([UUID], [SCode], [Name], [CodeR], [NameR], [Money], [NameD], [E_Date], [Code], [NoInv], [NoInvE], " &
                  "[Send], [E_Money], [E_SolM], [S_Maden], [S_Daen], [D_SolM], [Y_SolM], [D_UUID], [SP]) AS SELECT Balance4.UUID, " &
                  "Balance4.SCode, Balance4.Name, Balance4.CodeR, Balance4.NameR, Balance4.Money, Balance4.NameD, Balance4.E_Date, " &
                  "Balance4.Code, Balance4.NoInv, Balance4.NoInvE, Balance4.Send, Balance4.E_Money, Balance4.E_SolM, Balance4.S_Maden, " &
                  "Balance4.S_Daen, CASE WHEN SStock_D.SolM Is Null THEN 1 ELSE SStock_D.SolM END, Balance4.Y_SolM, Balance4.D_UUID, " &
                  "Balance4.SP FROM Balance4 LEFT JOIN SStock_D ON " &
                  "(Balance4.D_UUID = SStock_D.NumInv) AND (Balance4.Money = SStock_D.Money)"
            ' Balance2 and Balance1 have the same twenty column names in the same order, so a
            ' query written for one runs against the other. Only the account lookup behind them,
            ' and the order of S_Maden and S_Daen inherited from Balance4, differ.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Adds D_SolM to Balance3, with the same join and the same fallback to 1 as Balance2.
            Str = "CREATE VIEW Balance1 ([UUID], [SCode], [Name], [CodeR], [NameR], [Money], [NameD], [E_Date], [Code], [NoInv], [NoInvE], " &
                  "[Send], [E_Money], [E_SolM], [S_Maden], [S_Daen], [D_SolM], [Y_SolM], [D_UUID], [SP]) AS SELECT Balance3.UUID, " &
                  "Balance3.SCode, Balance3.Name, Balance3.CodeR, Balance3.NameR, Balance3.Money, Balance3.NameD, Balance3.E_Date, " &
                  "Balance3.Code, Balance3.NoInv, Balance3.NoInvE, Balance3.Send, Balance3.E_Money, Balance3.E_SolM, Balance3.S_Maden, " &
                  "Balance3.S_Daen, CASE WHEN SStock_D.SolM Is Null THEN 1 ELSE SStock_D.SolM END, Balance3.Y_SolM, Balance3.D_UUID, " &
                  "Balance3.SP FROM Balance3 LEFT JOIN SStock_D ON " &
                  "(Balance3.D_UUID = SStock_D.NumInv) AND (Balance3.Money = SStock_D.Money)"
            ' Balance1 ends the ACC_D chain. Balance5, Balance2 and Balance1 each build their
            ' D_SolM fallback with the same CASE, so a change to that fallback has to be made in
            ' all three.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Sign factor that every movement and amount fragment below multiplies by. It is -1
            ' for the listed CodeInv values, and also for CodeInv 18 when the line quantity is
            ' negative; otherwise it is 1. It also appears on its own as the NNoInv column of
            ' Stock_F_G. Example: CodeInv 2 with Qty 5 gives -1, so the QtyIn term becomes 5 * -1
            ' * 1 = -5. These fragments are pasted into the SQL as plain text, so each must stay a
            ' complete CASE expression, and each must be assigned before any fragment that embeds
            ' it.
            LTotal1 = "CASE WHEN (Stock_F.CodeInv IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37)) Or " &
                     "(Stock_F.CodeInv = 18 AND Stock_G.Qty < 0) THEN -1 ELSE 1 END"

            ' For CodeInv 18, TVAT takes the place of the factor 1 on one side only. LTotal2
            ' scales QtyIn and SerialIn when Qty is negative, and ExpCashMoney scales QtyOut and
            ' SerialOut when Qty is positive. Example with TVAT 2: Qty 4 gives QtyIn 4 * 1 * 1 = 4
            ' and QtyOut 4 * 1 * 2 = 8. Qty -3 gives LTotal1 -1, so QtyIn is (-3)(-1)(2) = 6 and
            ' QtyOut is (-3)(-1)(1) = 3.
            LTotal2 = "CASE WHEN Stock_F.CodeInv = 18 AND Stock_G.Qty < 0 THEN Stock_G.TVAT ELSE 1 END"
            ' Used only in the out-side fragments (LMoney2 and LText02). For every CodeInv other
            ' than 18 it is 1 and leaves the product unchanged.
            ExpCashMoney = "CASE WHEN Stock_F.CodeInv = 18 AND Stock_G.Qty > 0 THEN Stock_G.TVAT ELSE 1 END"
            ' Reads the number written before the first '*' in Stock_G.Serial. Example: '12*AB'
            ' gives 12. A value with no '*', or one starting with '*', gives 0, and so does a
            ' non-numeric prefix. The result replaces Qty in the serial fragments, so a line with
            ' no such prefix adds nothing to SerialIn or SerialOut.
            ExpCashRMoney = "(CASE WHEN CHARINDEX('*', Stock_G.Serial) > 1 THEN " &
                    "CASE WHEN Isnumeric(SUBSTRING(Stock_G.Serial, 1, CHARINDEX('*', Stock_G.Serial) - 1)) = 1 THEN " &
                    "CAST(SUBSTRING(Stock_G.Serial, 1, CHARINDEX('*', Stock_G.Serial) - 1) AS float) ELSE 0 END ELSE 0 END)"

            ' Becomes the QtyIn column. It has the same row selection as LText01; change both
            ' together or the quantity and serial totals will stop agreeing. Gather is a bit
            ' column, and SQL Server converts the strings 'True' and 'False' to 1 and 0 in these
            ' comparisons. CodeInv 18 is listed here without conditions and also in LMoney2, so
            ' such a line always has both QtyIn and QtyOut. A row that matches no branch gets 0.
            LMoney1 = "CASE WHEN (Stock_F.CodeInv IN (0, 2, 4, 10, 14, 15, 23, 25, 30, 31, 33, 34, 36, 38, 40) And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv IN (1, 3, 5, 6, 7, 8, 39) And Stock_G.TypeE = 'X' And Stock_G.Gather = 'True') Or " &
                      "(Stock_F.CodeInv IN (16, 19) And Stock_G.VAT = 1 And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv = 17 And Stock_G.VAT = 0 And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv IN (16, 19) And Stock_G.VAT = 0 And Stock_G.TypeE = 'X' And Stock_G.Gather = 'True') Or " &
                      "(Stock_F.CodeInv = 18) Or " &
                      "(Stock_F.CodeInv IN (20, 21, 22) And Stock_G.TypeE = 'X') " &
                      "THEN Stock_G.Qty * " & LTotal1 & " * " & LTotal2 & " ELSE 0 END" 'MQty In
            ' Becomes the QtyOut column. It has the same row selection as LText02. For CodeInv 1,
            ' 3, 5, 6, 7, 8 and 39 with TypeE 'X', Gather decides the side: 'True' counts in
            ' LMoney1 and 'False' counts here. CodeInv 10 appears in no branch, so its QtyOut is
            ' always 0. CodeInv 16 and 19 lines with VAT 1 and TypeE 'X' match neither LMoney1 nor
            ' LMoney2.
            LMoney2 = "CASE WHEN (Stock_F.CodeInv IN (1, 3, 5, 6, 7, 8, 11, 12, 13, 24, 26, 27, 28, 29, 35, 37, 39, 41) And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv IN (1, 3, 5, 6, 7, 8, 39) And Stock_G.TypeE = 'X' And Stock_G.Gather = 'False') Or " &
                      "(Stock_F.CodeInv IN (16, 19) And Stock_G.VAT = 0 And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv = 17 And Stock_G.VAT = 1 And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv IN (16, 19) And Stock_G.VAT = 0 And Stock_G.TypeE = 'X' And Stock_G.Gather = 'False') Or " &
                      "(Stock_F.CodeInv=18) Or " &
                      "(Stock_F.CodeInv IN (20, 21, 22) And Stock_G.TypeE <> 'X') " &
                      "THEN Stock_G.Qty * " & LTotal1 & " * " & ExpCashMoney & " ELSE 0 END" 'MQty Out
            ' Becomes SerialIn. It keeps LMoney1's conditions and multipliers but uses the number
            ' parsed from Serial instead of Qty. Example: CodeInv 0, TypeE not 'X', Serial '12*AB'
            ' gives 12 * 1 * 1 = 12.
            LText01 = "CASE WHEN (Stock_F.CodeInv IN (0, 2, 4, 10, 14, 15, 23, 25, 30, 31, 33, 34, 36, 38, 40) And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv IN (1, 3, 5, 6, 7, 8, 39) And Stock_G.TypeE = 'X' And Stock_G.Gather = 'True') Or " &
                      "(Stock_F.CodeInv IN (16, 19) And Stock_G.VAT = 1 And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv = 17 And Stock_G.VAT = 0 And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv IN (16, 19) And Stock_G.VAT = 0 And Stock_G.TypeE = 'X' And Stock_G.Gather = 'True') Or " &
                      "(Stock_F.CodeInv = 18) Or " &
                      "(Stock_F.CodeInv IN (20, 21, 22) And Stock_G.TypeE = 'X') " &
                      "THEN " & ExpCashRMoney & " * " & LTotal1 & " * " & LTotal2 & " ELSE 0 END" 'MSerial In
            ' Becomes SerialOut, mirroring LMoney2. Like QtyOut, it is always 0 for CodeInv 10.
            LText02 = "CASE WHEN (Stock_F.CodeInv IN (1, 3, 5, 6, 7, 8, 11, 12, 13, 24, 26, 27, 28, 29, 35, 37, 39, 41) And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv IN (1, 3, 5, 6, 7, 8, 39) And Stock_G.TypeE = 'X' And Stock_G.Gather = 'False') Or " &
                      "(Stock_F.CodeInv IN (16, 19) And Stock_G.VAT = 0 And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv = 17 And Stock_G.VAT = 1 And Stock_G.TypeE <> 'X') Or " &
                      "(Stock_F.CodeInv IN (16, 19) And Stock_G.VAT = 0 And Stock_G.TypeE = 'X' And Stock_G.Gather = 'False') Or " &
                      "(Stock_F.CodeInv=18) Or " &
                      "(Stock_F.CodeInv IN (20, 21, 22) And Stock_G.TypeE <> 'X') " &
                      "THEN " & ExpCashRMoney & " * " & LTotal1 & " * " & ExpCashMoney & " ELSE 0 END" 'MSerial Out
            ' Becomes SUPrice, the unit price after a percentage discount. Example: UPrice 200
            ' with Discount 15 gives 200 - 200 * 15 / 100 = 170.
            LMoney3 = "CASE WHEN Stock_G.Discount = 0 THEN Stock_G.UPrice ELSE Stock_G.UPrice - (Stock_G.UPrice * Stock_G.Discount / 100) END" 'MUPrice
            ' Becomes SDiscount. It spreads the header's SolH over the lines in proportion to each
            ' line's value without TVAT, and gives the result per unit. Example: line Total 110,
            ' TVAT 10, header SolH 50, header Total 1000, Qty 4 gives 100 * 50 / (1000 * 4) =
            ' 1.25. A zero header Total or a zero Qty gives 0 instead of dividing.
            LText03 = "CASE WHEN Stock_F.Total <> 0 And Stock_G.Qty <> 0 THEN " &
                    "(Stock_G.Total - Stock_G.TVAT) * Stock_F.SolH / (Stock_F.Total * Stock_G.Qty) ELSE 0 END" 'MCPrice
            ' Becomes SVAT, spreading the header's MVAT the same way. CodeInv 16 to 19 always get
            ' 0 here, matching G_VAT, which is also 0 for CodeInv 16 to 22.
            LText04 = "CASE WHEN Stock_F.Total <> 0 And Stock_G.Qty <> 0 And (Stock_F.CodeInv < 16 Or CodeInv > 19) THEN " &
                    "(Stock_G.Total - Stock_G.TVAT) * Stock_F.MVAT / (Stock_F.Total * Stock_G.Qty) ELSE 0 END" 'MCVAT
            ' Becomes Others, spreading the header's SolOther per unit with the same formula and
            ' the same zero guard.
            LText05 = "CASE WHEN Stock_F.Total <> 0 And Stock_G.Qty <> 0 THEN " &
                    "(Stock_G.Total - Stock_G.TVAT) * Stock_F.SolOther / (Stock_F.Total * Stock_G.Qty) ELSE 0 END" 'MCOther
            ' Becomes STotal. For CodeInv 0 to 10, 16, 17, 38 and 39 it takes the line value
            ' without TVAT and adds the line's share of SolOther + MVAT - SolH. Other codes use
            ' the full Stock_G.Total. Example: net 100, SolOther 40, MVAT 60, SolH 0, header Total
            ' 1000 gives 100 + 100 * 100 / 1000 = 110, then times LTotal1. Lines with TypeE 'X'
            ' and headers with Total 0 get no share.
            LText06 = "CASE WHEN (Stock_F.CodeInv >= 0 And Stock_F.CodeInv <= 10) " &
                        "Or (Stock_F.CodeInv >= 16 And Stock_F.CodeInv <= 17) Or (Stock_F.CodeInv >= 38 And Stock_F.CodeInv <= 39) " &
                        "THEN ((Stock_G.Total - Stock_G.TVAT) + (CASE WHEN Stock_F.Total <> 0 And Stock_G.TypeE <> 'X' THEN " &
                        "(Stock_G.Total - Stock_G.TVAT) * (Stock_F.SolOther + Stock_F.MVAT - Stock_F.SolH) / Stock_F.Total ELSE 0 END)) * " &
                        LTotal1 & " " &
                        "ELSE Stock_G.Total * " & LTotal1 & " END" 'Sol+
            ' Becomes NetTotal, the value the stock and balance views price with. It matches
            ' STotal except that SolOther, MVAT and SolH are each multiplied by one character of
            ' Stock_F.RMoney read as a number. The first code group uses positions 5, 3 and 4; the
            ' second group uses 9, 7 and 8. Those characters must be numeric, or reading the view
            ' raises a conversion error. Example for CodeInv 1: digits 1, 0, 1 at positions 3, 4,
            ' 5, with net 100, MVAT 60, SolH 50, SolOther 40 and header Total 1000, give 100 + 100
            ' * (40 + 60 - 0) / 1000 = 110.
            LText07 = "CASE WHEN Stock_F.CodeInv IN (1, 3, 5, 6, 7, 8, 39) Or (Stock_F.CodeInv = 16 And Stock_G.VAT = 0) Or " &
                       "(Stock_F.CodeInv = 17 And Stock_G.VAT = 1) " &
                       "THEN ((Stock_G.Total - Stock_G.TVAT) + (CASE WHEN Stock_F.Total <> 0 And Stock_G.TypeE <> 'X' THEN " &
                       "(Stock_G.Total - Stock_G.TVAT) * ((Stock_F.SolOther * CAST(SUBSTRING(Stock_F.RMoney, 5, 1) AS float)) + " &
                       "(Stock_F.MVAT * CAST(SUBSTRING(Stock_F.RMoney, 3, 1) AS float)) - " &
                       "(Stock_F.SolH * CAST(SUBSTRING(Stock_F.RMoney, 4, 1) AS float))) / Stock_F.Total ELSE 0 END)) * " & LTotal1 & " " &
                       "WHEN Stock_F.CodeInv IN (0, 2, 4, 10, 38) Or (Stock_F.CodeInv = 16 And Stock_G.VAT = 1) Or " &
                       "(Stock_F.CodeInv = 17 And Stock_G.VAT = 0) " &
                       "THEN ((Stock_G.Total - Stock_G.TVAT) + (CASE WHEN Stock_F.Total <> 0 And Stock_G.TypeE <> 'X' THEN " &
                       "(Stock_G.Total - Stock_G.TVAT) * ((Stock_F.SolOther * CAST(SUBSTRING(Stock_F.RMoney, 9, 1) AS float)) + " &
                       "(Stock_F.MVAT * CAST(SUBSTRING(Stock_F.RMoney, 7, 1) AS float)) - " &
                       "(Stock_F.SolH * CAST(SUBSTRING(Stock_F.RMoney, 8, 1) AS float))) / Stock_F.Total ELSE 0 END)) * " & LTotal1 & " " &
                       "ELSE Stock_G.Total * " & LTotal1 & " END" 'Sol-
            ' Becomes Profit. It is non-zero only for CodeInv 1, 3, 5, 6, 7, 8 and 39 with
            ' non-zero Qty and TypeE not 'X'. Per unit it equals |NetTotal| minus SolRet, with the
            ' sign of Qty. Example: NetTotal 250, SolRet 40, Qty 5 gives (250 - 200) / 5 = 10.
            ' With Qty -5 it gives -10. LText07 is embedded twice, so it must already hold its
            ' final text when this line runs.
            LText08 = "CASE WHEN Stock_F.CodeInv IN (1, 3, 5, 6, 7, 8, 39) And Stock_G.Qty <> 0 And Stock_G.TypeE <> 'X' " &
                      "THEN (CASE WHEN Stock_G.Qty > 0 THEN " &
                      "(Abs(" & LText07 & ") - (Stock_G.SolRet * Stock_G.Qty)) / Stock_G.Qty * " & LTotal1 & " ELSE " &
                      "(Abs(" & LText07 & ") - (Stock_G.SolRet * Abs(Stock_G.Qty))) / Abs(Stock_G.Qty) * (-1) END) ELSE 0 END" 'Price Rtrn
            ' Names in the column list are bound by position to the SELECT expressions. Adding,
            ' dropping or reordering an expression needs the same change in the list, and SQL
            ' Server rejects the view if the counts differ. There is one row per Stock_G line,
            ' joined to its Stock_F header by UUID; headers with no lines do not appear. Stock0,
            ' Stock2 and Balance8 read from this view, so it must be created before them.
            Str = "CREATE VIEW Stock_F_G ([Number], [Date], [NumB], [NumInv], [NumOrder], [NumRec], [CodeInv], " &
                    "[NoInv], [NoInvE], [Total], [SolNet], [SolH], [SolOther], SolD, SolPay, SolRet, MVAT, [Discount], [Money], " &
                    "[RMoney], [SolM], [NumCode], [Code], [Name], [NCustomer], [CCode], [Customer], [TSale], [TSaleE], " &
                    "[TPay], [TPayE], [PayTime], [Note], [SalesMan], " &
                    "[SP], [Audit], [Send], [SSend], [SSendE], " & _
                    "[Pay], [PayE], " &
                    "[Payment], " &
                    "[CPay], [FPay], [UserName], [LastDate], [UUID], [Num], [Stock], SGroup , [G_NumCode], [G_Code], [G_Name], [Serial], [BarCode], [G_Note], [Mensure], " &
                    "[Color], [Date1], [Date2], [Type], [TypeE], [G_Discount], [VAT], [Qty], [UPrice], G_Total, TVAT, G_SolRet, Gather, " &
                    "NNoInv, [QtyIn], [QtyOut], [SerialIn], [SerialOut], G_VAT, GG_Total, SUPrice, SDiscount, SVAT, Others, STotal, NetTotal, [Profit])  AS " &
                    "Select Stock_F.Number, Stock_F.Date, Stock_F.NumB, Stock_F.NumInv, Stock_F.NumOrder, Stock_F.NumRec, Stock_F.CodeInv, " &
                    "Stock_F.NoInv, Stock_F.NoInvE, Stock_F.Total, Stock_F.SolNet, Stock_F.SolH, Stock_F.SolOther, Stock_F.SolD, Stock_F.SolPay, Stock_F.SolRet, Stock_F.MVAT, Stock_F.Discount, " &
                    "Stock_F.Money, Stock_F.RMoney, Stock_F.SolM, Stock_F.NumCode, Stock_F.Code, Stock_F.Name, Stock_F.NCustomer, Stock_F.CCode, " &
                    "Stock_F.Customer, Stock_F.TSale, Stock_F.TSaleE, Stock_F.TPay, Stock_F.TPayE, Stock_F.PayTime, Stock_F.Note, Stock_F.SalesMan, " &
                    "Stock_F.SP, Stock_F.Audit, Stock_F.Send, Stock_F.SSend, Stock_F.SSendE, " & _
                    "Stock_F.Pay, Stock_F.PayE, " &
                    "Stock_F.Payment, " &
                    "Stock_F.CPay, Stock_F.FPay, Stock_F.UserName, Stock_F.LastDate, Stock_F.UUID, Stock_G.Num, Stock_G.Stock, Stock_G.SGroup, Stock_G.NumCode, " &
                    "Stock_G.Code, Stock_G.Name, Stock_G.Serial, Stock_G.BarCode, Stock_G.Note, Stock_G.Mensure, " &
                    "Stock_G.Color, Stock_G.Date1, Stock_G.Date2, Stock_G.Type, Stock_G.TypeE, Stock_G.Discount, Stock_G.VAT, Stock_G.Qty, Stock_G.UPrice, Stock_G.Total, Stock_G.TVAT, " &
                    "Stock_G.SolRet, Stock_G.Gather, " & LTotal1 & ", " & LMoney1 & ", " & LMoney2 & ", " & LText01 & ",  " & LText02 & ", " &
                    "CASE WHEN Stock_F.CodeInv <= 15 Or Stock_F.CodeInv >= 23 THEN Stock_G.VAT ELSE 0 END, Stock_G.Total * " & LTotal1 & ", " &
                    LMoney3 & ", " & LText03 & ", " & LText04 & ", " & LText05 & ", " & LText06 & ", " &
                    LText07 & ", " & LText08 & " " & _
                    "From Stock_F INNER JOIN Stock_G ON Stock_F.UUID = Stock_G.G_UUID"
            ' A NULL TypeE fails both TypeE = 'X' and TypeE <> 'X'. Such a line gets QtyIn,
            ' QtyOut, SerialIn and SerialOut of 0 unless its CodeInv is 18, and it gets no share
            ' of SolOther, MVAT or SolH in STotal or NetTotal. Its Profit is 0.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' GG_Total is Stock_G.Total times the sign factor. Example: Total 80 on a CodeInv
                ' 3 line gives -80, while the same Total on a CodeInv 4 line gives 80, because 4
                ' is not in the sign list.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                ' G_VAT keeps the line's VAT for CodeInv up to 15 and from 23 upward, and is 0 for
                ' 16 to 22. Example: a CodeInv 20 line with VAT 5 shows G_VAT 0, while its VAT
                ' column still shows 5.
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Stock_L_M pairs each Stock_M line with its Stock_L header by UUID. The line columns
            ' whose names clash with the header's, Name, Total and Note, appear as M_Name, M_Total
            ' and M_Note. Unlike Stock_F_G, it adds no computed columns.
            Str = "CREATE VIEW Stock_L_M ([Number], [Date], [NumB], [NumInv], [NumRec], [NoInv], " &
                  "[NoInvE], [Total], [SolNet], [SolH], [SolD], [Discount], [Money], [RMoney], " &
                  "[SolM], [NumCode], [Code], [Name], [NCustomer], [CCode], [Customer], [Note], [SalesMan], [Audit], " &
                  "[SP], [Send], [SSend], [SSendE], [UserName], [LastDate], " &
                  "[UUID], [Num], [M_Name], [Qty], [UPrice], [M_Total], " &
                  "[M_Note]) AS SELECT Stock_L.Number, Stock_L.Date, Stock_L.NumB, Stock_L.NumInv, " &
                  "Stock_L.NumRec, Stock_L.NoInv, Stock_L.NoInvE, Stock_L.Total, Stock_L.SolNet, Stock_L.SolH, Stock_L.SolD, Stock_L.Discount, Stock_L.Money, Stock_L.RMoney, " &
                  "Stock_L.SolM, Stock_L.NumCode, Stock_L.Code, Stock_L.Name, Stock_L.NCustomer, Stock_L.CCode, Stock_L.Customer, Stock_L.Note, Stock_L.SalesMan, Stock_L.Audit, " &
                  "Stock_L.SP, Stock_L.Send, Stock_L.SSend, Stock_L.SSendE, Stock_L.UserName, Stock_L.LastDate, " &
                  "Stock_L.UUID, Stock_M.Num, Stock_M.Name, Stock_M.Qty, Stock_M.UPrice, Stock_M.Total, " &
                  "Stock_M.Note FROM Stock_L INNER JOIN Stock_M ON Stock_L.UUID = Stock_M.M_UUID"
            ' Header columns repeat on every line of Stock_L_M. Example: a header Total of 300
            ' with two lines makes Sum(Total) over the view give 600, so header figures must be
            ' taken once per Number.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' From here LText01 to LText03 hold prefixes ending in "StockAB.", which the
            ' statements below complete with Type1, Type2 or GCode. Stock_F_G has already been
            ' created from the old values; reassigning them earlier would change that view's text.
            LText01 = "Sum(CASE WHEN Stock_F_G.CodeInv = 10 And Stock_F_G.Type = StockAB."
            ' Selects rows for the In, Out and Serial In/Out sums: CodeInv below 10, 16 to 22, or
            ' 38 to 39. CodeInv 10 is left out here because it has its own prefix.
            LText02 = "Sum(CASE WHEN (Stock_F_G.CodeInv < 10 Or (Stock_F_G.CodeInv >= 16 And Stock_F_G.CodeInv <= 22) " &
                       "Or (Stock_F_G.CodeInv >= 38 And Stock_F_G.CodeInv <= 39)) And Stock_F_G.Type = StockAB."
            ' Same set as LText02 plus CodeInv 10. It is used for the Now columns, so a balance
            ' includes the CodeInv 10 rows.
            LText03 = "Sum(CASE WHEN (Stock_F_G.CodeInv <= 10 Or (Stock_F_G.CodeInv >= 16 And Stock_F_G.CodeInv <= 22) " &
                       "Or (Stock_F_G.CodeInv >= 38 And Stock_F_G.CodeInv <= 39)) And Stock_F_G.Type = StockAB."
            ' Per-movement stock sums. Each measure comes in three variants, one for each match of
            ' the line's Type against StockAB.Type1, Type2 or GCode (GCode is exposed as Type3).
            ' SF columns come only from CodeInv 10, SIn and SOut from the LText02 set, and SNow
            ' from both. QtyOut and SerialOut are 0 for CodeInv 10, so SNow = SF + SIn - SOut; for
            ' example SF 10, SIn 5, SOut 3 gives SNow 12. CodeInv 11 to 15, 23 to 37 and 40 upward
            ' add nothing to any column. Only rows with Send set are counted, CodeInv 19 is
            ' excluded, and items whose Money has no ACC_Y row drop out through the inner join.
            Str = "CREATE VIEW Stock0 ([Number], [Code], [Type1], [Type2], [Type3], [NumType1], [NumType2], [Stock], [G_Mensure], [G_Color], [G_NumCode], [Date2], [Date], [TPayE], [SP], [Money], [Send], [NoInv], [NoInvE], [Type], " &
                  "[G_SGroup], [Serial], [CCode], " &
                  "[SFQty1], [SFQty2], [SFQty3], [SInQty1], [SInQty2], [SInQty3], [SOutQty1], [SOutQty2], [SOutQty3], [SNowQty1], [SNowQty2], [SNowQty3], " &
                  "[SFSerial1], [SFSerial2], [SFSerial3], [SInSerial1], [SInSerial2], [SInSerial3], [SOutSerial1], [SOutSerial2], [SOutSerial3], [SNowSerial1], [SNowSerial2], [SNowSerial3], " &
                  "[SolM], [B_Color], [UUID]) AS " &
                  "SELECT StockAB.Number, StockAB.Code, StockAB.Type1, StockAB.Type2, StockAB.GCode, StockAB.NumType, " &
                  "CAST(StockAB.NoPecE AS float), Stock_F_G.Stock, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.G_NumCode, Stock_F_G.Date2, " &
                  "Stock_F_G.Date, Stock_F_G.TPayE, Stock_F_G.SP, Stock_F_G.Money, Stock_F_G.Send, Stock_F_G.NoInv, Stock_F_G.NoInvE, Stock_F_G.Type, " &
                  "Stock_F_G.SGroup, Stock_F_G.Serial, Stock_F_G.CCode, " &
                  LText01 & "Type1 THEN Stock_F_G.QtyIn ELSE 0 END), " & LText01 & "Type2 THEN Stock_F_G.QtyIn ELSE 0 END), " &
                  LText01 & "GCode THEN Stock_F_G.QtyIn ELSE 0 END), " &
                  LText02 & "Type1 THEN Stock_F_G.QtyIn ELSE 0 END), " & LText02 & "Type2 THEN Stock_F_G.QtyIn ELSE 0 END), " &
                  LText02 & "GCode THEN Stock_F_G.QtyIn ELSE 0 END), " &
                  LText02 & "Type1 THEN Stock_F_G.QtyOut ELSE 0 END), " & LText02 & "Type2 THEN Stock_F_G.QtyOut ELSE 0 END), " &
                  LText02 & "GCode THEN Stock_F_G.QtyOut ELSE 0 END), " &
                  LText03 & "Type1 THEN Stock_F_G.QtyIn - Stock_F_G.QtyOut ELSE 0 END), " & LText03 & "Type2 THEN Stock_F_G.QtyIn - Stock_F_G.QtyOut ELSE 0 END), " &
                  LText03 & "GCode THEN Stock_F_G.QtyIn - Stock_F_G.QtyOut ELSE 0 END), " &
                  LText01 & "Type1 THEN Stock_F_G.SerialIn ELSE 0 END), " & LText01 & "Type2 THEN Stock_F_G.SerialIn ELSE 0 END), " &
                  LText01 & "GCode THEN Stock_F_G.SerialIn ELSE 0 END), " &
                  LText02 & "Type1 THEN Stock_F_G.SerialIn ELSE 0 END), " & LText02 & "Type2 THEN Stock_F_G.SerialIn ELSE 0 END), " &
                  LText02 & "GCode THEN Stock_F_G.SerialIn ELSE 0 END), " &
                  LText02 & "Type1 THEN Stock_F_G.SerialOut ELSE 0 END), " & LText02 & "Type2 THEN Stock_F_G.SerialOut ELSE 0 END), " &
                  LText02 & "GCode THEN Stock_F_G.SerialOut ELSE 0 END), " &
                  LText03 & "Type1 THEN Stock_F_G.SerialIn - Stock_F_G.SerialOut ELSE 0 END), " & LText03 & "Type2 THEN Stock_F_G.SerialIn - Stock_F_G.SerialOut ELSE 0 END), " &
                  LText03 & "GCode THEN Stock_F_G.SerialIn - Stock_F_G.SerialOut ELSE 0 END), " &
                  "ACC_Y.SolM, StockAB.B_Color, StockAB.UUID " &
                  "FROM (Stock_F_G INNER JOIN StockAB ON Stock_F_G.G_Code = StockAB.Code) " &
                  "INNER JOIN ACC_Y ON StockAB.Money = ACC_Y.Money " &
                  "WHERE Stock_F_G.Send = 'True' And Stock_F_G.CodeInv <> 19 " &
                  "GROUP BY StockAB.Number, StockAB.Code, StockAB.Type1, StockAB.Type2, StockAB.GCode, StockAB.NumType, " &
                  "StockAB.NoPecE, Stock_F_G.Stock, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.G_NumCode, Stock_F_G.Date2, " &
                  "Stock_F_G.Date, Stock_F_G.TPayE, Stock_F_G.SP, Stock_F_G.Money, Stock_F_G.Send, Stock_F_G.NoInv, Stock_F_G.NoInvE, Stock_F_G.Type, " &
                  "Stock_F_G.SGroup, Stock_F_G.Serial, Stock_F_G.CCode, ACC_Y.SolM, StockAB.B_Color, StockAB.UUID"
            ' Stock0 groups by document fields such as Date, NoInv, Serial and CCode as well as by
            ' item, so it gives one row per item and document group, not one row per item. Totals
            ' per item need a further Sum, as Stock_G0 applies. Two lines of one item on one sent
            ' document, alike in every grouped column, merge into one row.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' In the Send filter, 'True' is converted to bit 1. Documents whose Send is 0 are
                ' left out of Stock0, but they still appear in Stock2 and Balance8.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                ' Example: a CodeInv 4 line with TypeE not 'X', Qty 6 and Type equal to the item's
                ' Type2 adds 6 to SInQty2 and to SNowQty2. With CodeInv 10, the same line adds 6
                ' to SFQty2 and SNowQty2 instead.
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Identical to Stock0 except that it has no Send filter, so unsent documents are
            ' counted too. Keep the two in step apart from that one condition.
            Str = "CREATE VIEW Stock2 ([Number], [Code], [Type1], [Type2], [Type3], [NumType1], [NumType2], [Stock], [G_Mensure], [G_Color], [G_NumCode], [Date2], [Date], [TPayE], [SP], [Money], [Send], [NoInv], [NoInvE], [Type], " &
                  "[G_SGroup], [Serial], [CCode], " &
                  "[SFQty1], [SFQty2], [SFQty3], [SInQty1], [SInQty2], [SInQty3], [SOutQty1], [SOutQty2], [SOutQty3], [SNowQty1], [SNowQty2], [SNowQty3], " &
                  "[SFSerial1], [SFSerial2], [SFSerial3], [SInSerial1], [SInSerial2], [SInSerial3], [SOutSerial1], [SOutSerial2], [SOutSerial3], [SNowSerial1], [SNowSerial2], [SNowSerial3], " &
                  "[SolM], [B_Color], [UUID]) AS " &
                  "SELECT StockAB.Number, StockAB.Code, StockAB.Type1, StockAB.Type2, StockAB.GCode, StockAB.NumType, " &
                  "CAST(StockAB.NoPecE AS float), Stock_F_G.Stock, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.G_NumCode, Stock_F_G.Date2, " &
                  "Stock_F_G.Date, Stock_F_G.TPayE, Stock_F_G.SP, Stock_F_G.Money, Stock_F_G.Send, Stock_F_G.NoInv, Stock_F_G.NoInvE, Stock_F_G.Type, " &
                  "Stock_F_G.SGroup, Stock_F_G.Serial, Stock_F_G.CCode, " &
                  LText01 & "Type1 THEN Stock_F_G.QtyIn ELSE 0 END), " & LText01 & "Type2 THEN Stock_F_G.QtyIn ELSE 0 END), " &
                  LText01 & "GCode THEN Stock_F_G.QtyIn ELSE 0 END), " &
                  LText02 & "Type1 THEN Stock_F_G.QtyIn ELSE 0 END), " & LText02 & "Type2 THEN Stock_F_G.QtyIn ELSE 0 END), " &
                  LText02 & "GCode THEN Stock_F_G.QtyIn ELSE 0 END), " &
                  LText02 & "Type1 THEN Stock_F_G.QtyOut ELSE 0 END), " & LText02 & "Type2 THEN Stock_F_G.QtyOut ELSE 0 END), " &
                  LText02 & "GCode THEN Stock_F_G.QtyOut ELSE 0 END), " &
                  LText03 & "Type1 THEN Stock_F_G.QtyIn - Stock_F_G.QtyOut ELSE 0 END), " & LText03 & "Type2 THEN Stock_F_G.QtyIn - Stock_F_G.QtyOut ELSE 0 END), " &
                  LText03 & "GCode THEN Stock_F_G.QtyIn - Stock_F_G.QtyOut ELSE 0 END), " &
                  LText01 & "Type1 THEN Stock_F_G.SerialIn ELSE 0 END), " & LText01 & "Type2 THEN Stock_F_G.SerialIn ELSE 0 END), " &
                  LText01 & "GCode THEN Stock_F_G.SerialIn ELSE 0 END), " &
                  LText02 & "Type1 THEN Stock_F_G.SerialIn ELSE 0 END), " & LText02 & "Type2 THEN Stock_F_G.SerialIn ELSE 0 END), " &
                  LText02 & "GCode THEN Stock_F_G.SerialIn ELSE 0 END), " &
                  LText02 & "Type1 THEN Stock_F_G.SerialOut ELSE 0 END), " & LText02 & "Type2 THEN Stock_F_G.SerialOut ELSE 0 END), " &
                  LText02 & "GCode THEN Stock_F_G.SerialOut ELSE 0 END), " &
                  LText03 & "Type1 THEN Stock_F_G.SerialIn - Stock_F_G.SerialOut ELSE 0 END), " & LText03 & "Type2 THEN Stock_F_G.SerialIn - Stock_F_G.SerialOut ELSE 0 END), " &
                  LText03 & "GCode THEN Stock_F_G.SerialIn - Stock_F_G.SerialOut ELSE 0 END), " &
                  "ACC_Y.SolM, StockAB.B_Color, StockAB.UUID FROM (Stock_F_G INNER JOIN StockAB ON Stock_F_G.G_Code = StockAB.Code) " &
                  "INNER JOIN ACC_Y ON StockAB.Money = ACC_Y.Money " &
                  "WHERE Stock_F_G.CodeInv <> 19 GROUP BY StockAB.Number, StockAB.Code, StockAB.Type1, StockAB.Type2, " &
                  "StockAB.GCode, StockAB.NumType, StockAB.NoPecE, Stock_F_G.Stock, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.G_NumCode, " &
                  "Stock_F_G.Date2, Stock_F_G.Date, Stock_F_G.TPayE, Stock_F_G.SP, Stock_F_G.Money, " &
                  "Stock_F_G.Send, Stock_F_G.NoInv, Stock_F_G.NoInvE, Stock_F_G.Type, Stock_F_G.SGroup, Stock_F_G.Serial, Stock_F_G.CCode, " &
                  "ACC_Y.SolM, StockAB.B_Color, StockAB.UUID"
            ' Stock2 also groups by Send, so a sent document and an unsent one never share a row.
            ' Stock3 can still tell the two apart by that column.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Reads Stock0 and folds the serial counts into the three quantity levels using
            ' NumType1 and NumType2. Example: NumType1 12, NumType2 10, SFSerial1 2 with Type2 set
            ' gives FQty2 = SFQty2 + 2 * 12. With Type3 set it gives FQty3 = SFQty3 + 2 * 12 * 10
            ' = SFQty3 + 240. A NULL Type fails its <> '' test, so that term adds 0. NumType2 is
            ' NoPecE cast to float, so NoPecE must hold numeric text.
            Str = "CREATE VIEW Stock1 ([Number], [Code], [Type1], [Type2], [Type3], [NumType1], [NumType2], [Stock], [G_Mensure], [G_Color], [G_NumCode], [Date2], [Date], [TPayE], [SP], [Money], [Send], [NoInv], [NoInvE], [Type], " &
                  "[G_SGroup], [Serial], [CCode], " &
                  "[FQty1], [FQty2], [FQty3], [InQty1], [InQty2], [InQty3], [OutQty1], " &
                  "[OutQty2], [OutQty3], [NowQty1], [NowQty2], [NowQty3], [SolM], [B_Color], [UUID]) AS SELECT [Number], [Code], [Type1], [Type2], " &
                  "[Type3], [NumType1], [NumType2], [Stock], [G_Mensure], [G_Color], [G_NumCode], [Date2], [Date], [TPayE], [SP], [Money], " &
                  "[Send], [NoInv], [NoInvE], [Type], [G_SGroup], [Serial], [CCode], Sum([SFQty1] + (CASE WHEN [SFSerial2] <> 0 And [Type2] <> '' THEN " &
                  "[SFSerial2] ELSE 0 END) + (CASE WHEN [SFSerial3] <> 0 And [Type1] <> '' THEN [SFSerial3] / [NumType1] ELSE 0 END)), " &
                  "Sum([SFQty2] + (CASE WHEN [SFSerial1] <> 0 And [Type2] <> '' THEN [SFSerial1] * [NumType1] ELSE 0 END) + " &
                  "(CASE WHEN [SFSerial3] <> 0 And [Type2] <> '' THEN [SFSerial3] ELSE 0 END)), Sum(SFQty3 + (CASE WHEN [SFSerial1] <> 0 And [Type3] <> '' THEN [SFSerial1] * [NumType1] * [NumType2] " &
                  "ELSE 0 END) + (CASE WHEN [SFSerial2] <> 0 And [Type3] <> '' THEN [SFSerial2] * [NumType1] * [NumType2] ELSE 0 END)), Sum([SInQty1] + (CASE WHEN [SInSerial2] <> 0 And [Type2] <> '' THEN [SInSerial2] ELSE 0 END) + (CASE WHEN [SInSerial3] <> 0 And [Type1] <> '' THEN [SInSerial3] / [NumType1] ELSE 0 END)), " &
                  "Sum([SInQty2] + (CASE WHEN [SInSerial1] <> 0 And [Type2] <> '' THEN [SInSerial1] * [NumType1] ELSE 0 END) + (CASE WHEN [SInSerial3] <> 0 And [Type2] <> '' THEN [SInSerial3] ELSE 0 END)), Sum([SInQty3] + (CASE WHEN [SInSerial1] <> 0 And [Type3] <> '' THEN [SInSerial1] * [NumType1] * [NumType2] " &
                  "ELSE 0 END) + (CASE WHEN [SInSerial2] <> 0 And [Type3] <> '' THEN [SInSerial2] * [NumType1] * [NumType2] ELSE 0 END)), Sum([SOutQty1] + (CASE WHEN [SOutSerial2] <> 0 And [Type2] <> '' THEN [SOutSerial2] ELSE 0 END) + (CASE WHEN [SOutSerial3] <> 0 And [Type1] <> '' THEN [SOutSerial3] / [NumType1] ELSE 0 END)), " &
                  "Sum([SOutQty2] + (CASE WHEN [SOutSerial1] <> 0 And [Type2] <> '' THEN [SOutSerial1] * [NumType1] ELSE 0 END) + (CASE WHEN [SOutSerial3] <> 0 And [Type2] <> '' THEN [SOutSerial3] ELSE 0 END)), Sum([SOutQty3] + (CASE WHEN [SOutSerial1] <> 0 And [Type3] <> '' THEN [SOutSerial1] * [NumType1] * [NumType2] " &
                  "ELSE 0 END) + (CASE WHEN [SOutSerial2] <> 0 And [Type3] <> '' THEN [SOutSerial2] * [NumType1] * [NumType2] ELSE 0 END)), Sum([SNowQty1] + (CASE WHEN [SNowSerial2] <> 0 And [Type2] <> '' THEN [SNowSerial2] ELSE 0 END) + (CASE WHEN [SNowSerial3] <> 0 And [Type1] <> '' THEN [SNowSerial3] / [NumType1] ELSE 0 END)), " &
                  "Sum([SNowQty2] + (CASE WHEN [SNowSerial1] <> 0 And [Type2] <> '' THEN [SNowSerial1] * [NumType1] ELSE 0 END) + (CASE WHEN [SNowSerial3] <> 0 And [Type2] <> '' THEN [SNowSerial3] ELSE 0 END)), Sum([SNowQty3] + (CASE WHEN [SNowSerial1] <> 0 And [Type3] <> '' THEN [SNowSerial1] * [NumType1] * [NumType2] ELSE 0 END) + " &
                  "(CASE WHEN [SNowSerial2] <> 0 And [Type3] <> '' THEN [SNowSerial2] * [NumType1] * [NumType2] ELSE 0 END)), [SolM], [B_Color], [UUID] FROM [Stock0] GROUP BY [Number], [Code], " &
                  "[Type1], [Type2], [Type3], [NumType1], [NumType2], [Stock], [G_Mensure], [G_Color], [G_NumCode], [Date2], [Date], [TPayE], [SP], [Money], [Send], [NoInv], [NoInvE], [Type], [G_SGroup], " &
                  "[Serial], [CCode], [SolM], [B_Color], [UUID]"
            ' When Type1 is set and the serial count is non-zero, a NumType1 of 0 makes the
            ' SFSerial3 / NumType1 term and its In, Out and Now twins raise a divide-by-zero
            ' error. When an applied term meets a NULL NumType1 or NumType2, that row's whole Sum
            ' argument is NULL, so Sum skips it along with its SFQty. Example: SFSerial3 24,
            ' NumType1 12 and Type1 set add 2 to FQty1.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Same formulas as Stock1 but over Stock2, so unsent documents are included. Any
            ' change to the conversion must be made in both views.
            Str = "CREATE VIEW Stock3 ([Number], [Code], [Type1], [Type2], [Type3], [NumType1], [NumType2], [Stock], [G_Mensure], [G_Color], [G_NumCode], [Date2], [Date], [TPayE], [SP], [Money], [Send], [NoInv], [NoInvE], [Type], " &
                  "[G_SGroup], [Serial], [CCode], " &
                  "[FQty1], [FQty2], [FQty3], [InQty1], [InQty2], [InQty3], [OutQty1], " &
                  "[OutQty2], [OutQty3], [NowQty1], [NowQty2], [NowQty3], [SolM], [B_Color], [UUID]) AS SELECT [Number], [Code], [Type1], [Type2], " &
                  "[Type3], [NumType1], [NumType2], [Stock], [G_Mensure], [G_Color], [G_NumCode], [Date2], [Date], [TPayE], [SP], [Money], [Send], [NoInv], [NoInvE], [Type], " &
                  "[G_SGroup], [Serial], [CCode], Sum([SFQty1] + (CASE WHEN [SFSerial2] <> 0 And [Type2] <> '' THEN [SFSerial2] ELSE 0 END) + " &
                  "(CASE WHEN [SFSerial3] <> 0 And [Type1] <> '' THEN [SFSerial3] / [NumType1] ELSE 0 END)), Sum([SFQty2] + (CASE WHEN [SFSerial1] <> 0 And [Type2] <> '' THEN [SFSerial1] * [NumType1] ELSE 0 END) + " &
                  "(CASE WHEN [SFSerial3] <> 0 And [Type2] <> '' THEN [SFSerial3] ELSE 0 END)), Sum(SFQty3 + (CASE WHEN [SFSerial1] <> 0 And [Type3] <> '' THEN [SFSerial1] * [NumType1] * [NumType2] ELSE 0 END) + " &
                  "(CASE WHEN [SFSerial2] <> 0 And [Type3] <> '' THEN [SFSerial2] * [NumType1] * [NumType2] ELSE 0 END)), Sum([SInQty1] + (CASE WHEN [SInSerial2] <> 0 And [Type2] <> '' THEN [SInSerial2] ELSE 0 END) + " &
                  "(CASE WHEN [SInSerial3] <> 0 And [Type1] <> '' THEN [SInSerial3] / [NumType1] ELSE 0 END)), Sum([SInQty2] + (CASE WHEN [SInSerial1] <> 0 And [Type2] <> '' THEN [SInSerial1] * [NumType1] ELSE 0 END) + " &
                  "(CASE WHEN [SInSerial3] <> 0 And [Type2] <> '' THEN [SInSerial3] ELSE 0 END)), Sum([SInQty3] + (CASE WHEN [SInSerial1] <> 0 And [Type3] <> '' THEN [SInSerial1] * [NumType1] * [NumType2] ELSE 0 END) + " &
                  "(CASE WHEN [SInSerial2] <> 0 And [Type3] <> '' THEN [SInSerial2] * [NumType1] * [NumType2] ELSE 0 END)), Sum([SOutQty1] + (CASE WHEN [SOutSerial2] <> 0 And [Type2] <> '' THEN [SOutSerial2] ELSE 0 END) + " &
                  "(CASE WHEN [SOutSerial3] <> 0 And [Type1] <> '' THEN [SOutSerial3] / [NumType1] ELSE 0 END)), Sum([SOutQty2] + (CASE WHEN [SOutSerial1] <> 0 And [Type2] <> '' THEN [SOutSerial1] * [NumType1] ELSE 0 END) + " &
                  "(CASE WHEN [SOutSerial3] <> 0 And [Type2] <> '' THEN [SOutSerial3] ELSE 0 END)), Sum([SOutQty3] + (CASE WHEN [SOutSerial1] <> 0 And [Type3] <> '' THEN [SOutSerial1] * [NumType1] * [NumType2] ELSE 0 END) + " &
                  "(CASE WHEN [SOutSerial2] <> 0 And [Type3] <> '' THEN [SOutSerial2] * [NumType1] * [NumType2] ELSE 0 END)), Sum([SNowQty1] + (CASE WHEN [SNowSerial2] <> 0 And [Type2] <> '' THEN [SNowSerial2] ELSE 0 END) + " &
                  "(CASE WHEN [SNowSerial3] <> 0 And [Type1] <> '' THEN [SNowSerial3] / [NumType1] ELSE 0 END)), Sum([SNowQty2] + (CASE WHEN [SNowSerial1] <> 0 And [Type2] <> '' THEN [SNowSerial1] * [NumType1] ELSE 0 END) + " &
                  "(CASE WHEN [SNowSerial3] <> 0 And [Type2] <> '' THEN [SNowSerial3] ELSE 0 END)), Sum([SNowQty3] + (CASE WHEN [SNowSerial1] <> 0 And [Type3] <> '' THEN [SNowSerial1] * [NumType1] * [NumType2] ELSE 0 END) + " &
                  "(CASE WHEN [SNowSerial2] <> 0 And [Type3] <> '' THEN [SNowSerial2] * [NumType1] * [NumType2] ELSE 0 END)), [SolM], [B_Color], [UUID] FROM [Stock2] GROUP BY [Number], [Code], " &
                  "[Type1], [Type2], [Type3], [NumType1], [NumType2], [Stock], [G_Mensure], [G_Color], [G_NumCode], [Date2], [Date], [TPayE], [SP], [Money], [Send], [NoInv], [NoInvE], [Type], [G_SGroup], " &
                  "[Serial], [CCode], [SolM], [B_Color], [UUID]"
            ' Stock3 draws on Stock2, so its Now columns include unsent documents. Stock_G1 reads
            ' Stock1, not Stock3.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' Stock3 has the same columns in the same order as Stock1, so either one can
                ' replace the other in a query, with only the sent filter differing.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' One row per Stock_F_G line, with no Send filter and no CodeInv exclusion. SQtyIn is
            ' set only when QtyOut is 0, and SQtyOut only when QtyIn is 0. A CodeInv 18 line,
            ' which has both, lands in neither and shows up only in QtyNow. Example: Qty 4 and
            ' TVAT 2 give QtyIn 4, QtyOut 8, SQtyIn 0, SQtyOut 0 and QtyNow -4. CPrice is
            ' |NetTotal / Qty|, or 0 when Qty is 0.
            Str = "CREATE VIEW Balance8 ([Number], [CodeInv], [Send], [SCode], [NameA], [Stock], [SGroup], [Mensure], " &
                  "[Color], [G_NumCode], [Type1], [Type2], [Type3], [NumType1], [NumType2], " &
                  "[Money], [Fqty], [SQtyIn], [SQtyOut], [QtyNow], [FSerial], [SSerialIn], [SSerialOut], " &
                  "[SerialNow], [Type], [TypeE], [VAT], [Gather], [SFQty], [SumIn], [SumOut], [CSumOut], " &
                  "[UPrice], [CPrice], [E_Money], [E_SolM], [Y_SolM], [Date], [Num], [RMoney], [SP], [TPayE], [UUID]) AS " &
                  "SELECT Stock_F_G.Number, Stock_F_G.CodeInv, Stock_F_G.Send, StockAB.Code, StockAB.NameA, Stock_F_G.Stock, " &
                  "Stock_F_G.SGroup, Stock_F_G.Mensure, Stock_F_G.Color, " &
                  "Stock_F_G.G_NumCode, StockAB.Type1, StockAB.Type2, StockAB.GCode, StockAB.NumType, CAST(StockAB.NoPecE AS float), " &
                  "StockAB.Money, CASE WHEN Stock_F_G.CodeInv = 10 THEN Stock_F_G.QtyIn ELSE 0 END, " &
                  "CASE WHEN Stock_F_G.CodeInv <> 10 And Stock_F_G.QtyOut = 0 THEN Stock_F_G.QtyIn ELSE 0 END, " &
                  "CASE WHEN Stock_F_G.CodeInv <> 10 And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END, " &
                  "Stock_F_G.QtyIn - Stock_F_G.QtyOut, CASE WHEN Stock_F_G.CodeInv = 10 THEN Stock_F_G.SerialIn ELSE 0 END, " &
                  "CASE WHEN Stock_F_G.CodeInv <> 10 And Stock_F_G.SerialOut = 0 THEN Stock_F_G.SerialIn ELSE 0 END, " &
                  "CASE WHEN Stock_F_G.CodeInv <> 10 And Stock_F_G.SerialIn = 0 THEN Stock_F_G.SerialOut ELSE 0 END, " &
                  "Stock_F_G.SerialIn - Stock_F_G.SerialOut, Stock_F_G.Type, Stock_F_G.TypeE, Stock_F_G.VAT, Stock_F_G.Gather, " &
                  "CASE WHEN Stock_F_G.CodeInv = 10 THEN Stock_F_G.NetTotal ELSE 0 END, " &
                  "CASE WHEN Stock_F_G.CodeInv <> 10 And Stock_F_G.QtyOut = 0 THEN Stock_F_G.NetTotal ELSE 0 END, " &
                  "CASE WHEN Stock_F_G.CodeInv <> 10 And Stock_F_G.QtyIn = 0 THEN Stock_F_G.NetTotal ELSE 0 END, " &
                  "CASE WHEN Stock_F_G.CodeInv <> 10 And Stock_F_G.QtyIn = 0 THEN Stock_F_G.G_SolRet * Stock_F_G.NNoInv * Stock_F_G.Qty ELSE 0 END, " &
                  "Stock_F_G.UPrice, Abs(CASE WHEN Stock_F_G.Qty <> 0 THEN Stock_F_G.NetTotal / Stock_F_G.Qty ELSE 0 END), " &
                  "Stock_F_G.Money, Stock_F_G.SolM, ACC_Y.SolM, Stock_F_G.Date, Stock_F_G.Num, Stock_F_G.RMoney, " &
                  "Stock_F_G.SP, Stock_F_G.TPayE, Stock_F_G.UUID FROM (Stock_F_G INNER JOIN StockAB ON " &
                  "Stock_F_G.G_Code = StockAB.Code) INNER JOIN ACC_Y ON StockAB.Money = ACC_Y.Money"
            ' CPrice example: NetTotal -300 and Qty 3 give Abs(-100) = 100. CSumOut example: a
            ' CodeInv 3 line with TypeE not 'X', G_SolRet 40 and Qty 5 has QtyIn 0 and NNoInv -1,
            ' giving 40 * -1 * 5 = -200. NumType2 casts NoPecE to float, so an item with
            ' non-numeric NoPecE raises a conversion error when its rows are read.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' Fqty holds the QtyIn of CodeInv 10 lines, and SFQty holds their NetTotal. SumIn
                ' and SumOut also take NetTotal rather than Total, so they include the
                ' RMoney-scaled shares of SolOther, MVAT and SolH.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                ' Balance8 has no GROUP BY, so each Stock_F_G line gives one row for every StockAB
                ' row with its Code and every ACC_Y row with that item's Money.
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Adds D_SolM from CStock_D, which falls back to 1 when the header has no matching row
            ' with the same Money. It also adds two 0/1 flags, Pur and Sale, from the listed
            ' CodeInv, VAT, TypeE and Gather conditions. More than one CStock_D row for the same
            ' NumInv and Money repeats the Balance8 row once for each.
            Str = "CREATE VIEW Balance7 ([Number], [CodeInv], [Send], [SCode], [NameA], [Stock], [SGroup], [Mensure], [Color], [G_NumCode], [Type1], [Type2], [Type3], [NumType1], " &
                  "[NumType2], [Money], [Fqty], [SQtyIn], [SQtyOut], [QtyNow], [FSerial], [SSerialIn], [SSerialOut], [SerialNow], " &
                  "[Type], [TypeE], [VAT], [Gather], [SFQty], [SumIn], [SumOut], [CSumOut], [UPrice], [CPrice], " &
                  "[E_Money], [E_SolM], [D_SolM], [Y_SolM], [Pur], [Sale], [Date], [Num], [RMoney], [SP], [TPayE], [UUID]) AS " &
                  "SELECT Balance8.Number, Balance8.CodeInv, Balance8.Send, Balance8.SCode, " &
                  "Balance8.NameA, Balance8.Stock, Balance8.SGroup, Balance8.Mensure, Balance8.Color, Balance8.G_NumCode, Balance8.Type1, " &
                  "Balance8.Type2, Balance8.Type3, Balance8.NumType1, Balance8.NumType2, Balance8.Money, Balance8.Fqty, " &
                  "Balance8.SQtyIn, Balance8.SQtyOut, Balance8.QtyNow, Balance8.FSerial, Balance8.SSerialIn, Balance8.SSerialOut, " &
                  "Balance8.SerialNow, Balance8.Type, Balance8.TypeE, Balance8.VAT, Balance8.Gather, Balance8.SFQty, Balance8.SumIn, " &
                  "Balance8.SumOut, Balance8.CSumOut, Balance8.UPrice, Balance8.CPrice, Balance8.E_Money, Balance8.E_SolM, " &
                  "CASE WHEN CStock_D.SolM Is Null THEN 1 ELSE CStock_D.SolM END, Balance8.Y_SolM, " &
                  "CASE WHEN (Balance8.CodeInv IN (0, 4, 10, 38) And Balance8.TypeE <> 'X') Or " &
                  "(Balance8.CodeInv = 16 And Balance8.VAT = 1 And Balance8.TypeE <> 'X') Or " &
                  "(Balance8.CodeInv = 17 And Balance8.VAT = 0 And Balance8.TypeE <> 'X') Or " &
                  "(Balance8.CodeInv IN (1, 5, 7, 16, 39) And Balance8.Gather = 'True' And Balance8.TypeE = 'X') THEN 1 ELSE 0 END, " &
                  "CASE WHEN Balance8.CodeInv IN (1, 5, 7, 39) And Balance8.TypeE <> 'X' THEN 1 ELSE 0 END, " &
                  "Balance8.Date, Balance8.Num, Balance8.RMoney, Balance8.SP, Balance8.TPayE, Balance8.UUID FROM " &
                  "Balance8 LEFT JOIN CStock_D ON (Balance8.UUID = CStock_D.NumInv) AND (Balance8.Money = CStock_D.Money)"
            ' For the Pur and Sale flags: a CodeInv 0 line with TypeE other than 'X' gets Pur 1
            ' and Sale 0. A CodeInv 1 line with TypeE other than 'X' gets Pur 0 and Sale 1. A
            ' CodeInv 1 line with TypeE 'X' and Gather set gets Pur 1 and Sale 0. CodeInv 3, or a
            ' NULL TypeE, gives 0 for both.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' Balance7 passes Balance8's CPrice, SumIn and SumOut through unchanged. D_SolM,
                ' E_SolM and Y_SolM stay separate columns, and the view multiplies nothing by
                ' them.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Shows the balance for each Stock_G line from Stock0, which counts only sent rows,
            ' matched on NumCode, Code and Stock. A line with no match gets NULL QtyNow columns
            ' rather than 0. A line is split into several rows if the matched Stock0 rows carry
            ' different Type1, Type2 or Type3 values.
            Str = "CREATE VIEW Stock_G0 ([G_UUID], [Num], [Stock], [SGroup], [NumCode], [Code], [Name], " &
                    "[Serial], [BarCode], [Note], [Mensure], [Color], [Date1], " &
                    "[Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], " &
                    "[Gather], " &
                    "[QtyNow1], [QtyNow2], [QtyNow3], [Type1], [Type2], [Type3]) AS SELECT Stock_G.G_UUID, " &
                    "Stock_G.Num, Stock_G.Stock, Stock_G.SGroup, Stock_G.NumCode, Stock_G.Code, Stock_G.Name, Stock_G.Serial, " &
                    "Stock_G.BarCode, Stock_G.Note, Stock_G.Mensure, Stock_G.Color, Stock_G.Date1, Stock_G.Date2, " &
                    "Stock_G.Type, Stock_G.TypeE, Stock_G.Discount, Stock_G.VAT, Stock_G.Qty, Stock_G.UPrice, Stock_G.Total, Stock_G.TVAT, " &
                    "Stock_G.SolRet, Stock_G.Gather, Sum(Stock0.SNowQty1), Sum(Stock0.SNowQty2), Sum(Stock0.SNowQty3), " &
                    "Stock0.Type1, Stock0.Type2, Stock0.Type3 FROM Stock_G LEFT JOIN Stock0 ON " &
                    "(Stock_G.NumCode = Stock0.G_NumCode) AND (Stock_G.Code = Stock0.Code) AND (Stock_G.Stock = Stock0.Stock) " &
                    "GROUP BY Stock_G.G_UUID, Stock_G.Num, Stock_G.Stock, Stock_G.SGroup, Stock_G.NumCode, Stock_G.Code, Stock_G.Name, " &
                    "Stock_G.Serial, Stock_G.BarCode, Stock_G.Note, Stock_G.Mensure, Stock_G.Color, " &
                    "Stock_G.Date1, Stock_G.Date2, Stock_G.Type, Stock_G.TypeE, Stock_G.Discount, Stock_G.VAT, Stock_G.Qty, " &
                    "Stock_G.UPrice, Stock_G.Total, Stock_G.TVAT, Stock_G.SolRet, Stock_G.Gather, " &
                    "Stock0.Type1, Stock0.Type2, Stock0.Type3"
            ' Stock_G0 groups on every Stock_G column except Id. Two lines identical in all of
            ' those columns merge into one row, and their matched Stock0 sums are counted once for
            ' each of them. A line's own movement is part of its QtyNow once its document has Send
            ' set, because Stock0 is built from those same lines.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                ' Stock_G0 reads Stock_G directly, not through Stock_F_G, so its Qty, Total and
                ' Discount are the raw line values without the sign factor.
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Same as Stock_G0 but sums Stock1's converted NowQty columns, so the serial counts
            ' are already folded into the quantities. Stock1 must exist before this view is
            ' created.
            Str = "CREATE VIEW Stock_G1 ([G_UUID], [Num], [Stock], [SGroup], [NumCode], [Code], [Name], " &
                    "[Serial], [BarCode], [Note], [Mensure], [Color], [Date1], " &
                    "[Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], " &
                    "[Gather], " &
                    "[QtyNow1], [QtyNow2], [QtyNow3], [Type1], [Type2], [Type3]) AS SELECT Stock_G.G_UUID, " &
                    "Stock_G.Num, Stock_G.Stock, Stock_G.SGroup, Stock_G.NumCode, Stock_G.Code, Stock_G.Name, Stock_G.Serial, " &
                    "Stock_G.BarCode, Stock_G.Note, Stock_G.Mensure, Stock_G.Color, Stock_G.Date1, Stock_G.Date2, " &
                    "Stock_G.Type, Stock_G.TypeE, Stock_G.Discount, Stock_G.VAT, Stock_G.Qty, Stock_G.UPrice, Stock_G.Total, Stock_G.TVAT, " &
                    "Stock_G.SolRet, Stock_G.Gather, Sum(Stock1.NowQty1), Sum(Stock1.NowQty2), Sum(Stock1.NowQty3), " &
                    "Stock1.Type1, Stock1.Type2, Stock1.Type3 FROM Stock_G LEFT JOIN Stock1 ON " &
                    "(Stock_G.NumCode = Stock1.G_NumCode) AND (Stock_G.Code = Stock1.Code) AND (Stock_G.Stock = Stock1.Stock) " &
                    "GROUP BY Stock_G.G_UUID, Stock_G.Num, Stock_G.Stock, Stock_G.SGroup, Stock_G.NumCode, Stock_G.Code, Stock_G.Name, " &
                    "Stock_G.Serial, Stock_G.BarCode, Stock_G.Note, Stock_G.Mensure, Stock_G.Color, " &
                    "Stock_G.Date1, Stock_G.Date2, Stock_G.Type, Stock_G.TypeE, Stock_G.Discount, Stock_G.VAT, Stock_G.Qty, " &
                    "Stock_G.UPrice, Stock_G.Total, Stock_G.TVAT, Stock_G.SolRet, Stock_G.Gather, " &
                    "Stock1.Type1, Stock1.Type2, Stock1.Type3"
            ' Stock_G1 is the last statement. If it succeeds, the method returns without any
            ' message, and only a message from the Catch signals that some object was not created.
            If IsHistory = True Then
                His_GSQLCmd = New SqlClient.SqlCommand(Str, His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New SqlClient.SqlCommand(Str, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            ' The error is shown and not rethrown, so the caller continues normally even when only
            ' some objects were created.
            MsgBox(ex.Message, , STitle)
        End Try
    End Sub
End Module
