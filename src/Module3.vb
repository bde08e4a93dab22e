''' <summary>
''' Creates the application's database tables and views, plus scratch tables, over two connections.
''' Create_Tables_Data sends a fixed series of CREATE TABLE statements through the shared GSQLCmd on
''' GSQLConnection, one at a time, and then the CREATE VIEW statements that join those tables. The
''' views come last because each one names tables created earlier in the same run. Create_Tables
''' builds one of six working-table layouts on dbTemp under a name the caller passes, and
''' Get_TableName adds a blank row to [Temp] on dbTemp and returns a Number from it. Both create
''' routines run under On Error Resume Next, so a statement that fails is skipped and the rest still
''' run.
''' </summary>
Module Module3

    ''' <summary>
    ''' Runs every statement in order on GSQLConnection, which must already be open and pointed at
    ''' the target database; this method neither opens nor closes it. Within the views, ACC_D_E
    ''' needs ACC_D and ACC_E, the Stock_0, Stock_1 and Stock_2 views need Stock_A, Stock_B and
    ''' ACC_Y, Stock_F_G needs Stock_F and Stock_G, and Stock_L_M needs Stock_L and Stock_M. If a
    ''' view is moved ahead of its tables, its CREATE VIEW fails and, under the error handler, is
    ''' dropped without any notice.
    ''' </summary>
    Public Sub Create_Tables_Data()
        ' With Resume Next, an ExecuteNonQuery that throws is skipped and the next assignment
        ' runs. A table or view name that already exists is one such case, so calling this on a
        ' partly built database adds only the objects that do not exist yet. Existing objects keep
        ' their columns even when those differ from the text here. No error reaches the caller, so
        ' the only way to check the result is to query the database afterwards.
        On Error Resume Next
        ' Counter for the numbered columns of [Users]. Long is far wider than the 170 it reaches,
        ' so it cannot overflow here.
        Dim Home As Long
        ' ACC_A: the identity Number starts at 1 and rises by 1 per insert, and NOT FOR
        ' REPLICATION keeps inserts made by replication agents from advancing it. NoName, Gift, SP
        ' and Tools are bit NOT NULL with no default, so every INSERT must give all four a value
        ' or SQL Server rejects the row. Maden, Daen, Sol, Bak, Rased, Discount and PayPer are
        ' float, so sums over them can carry binary rounding. Date and LastDate are date columns
        ' with no time part.
        Dim StrTable As String = "CREATE TABLE [ACC_A] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Code] nvarchar (9) NULL, " & _
                    "[Name] nvarchar (50) NULL, " & _
                    "[CodeR] nvarchar (9) NULL, " & _
                    "[NameR] nvarchar (50) NULL, " & _
                    "[Mos] tinyint NULL, " & _
                    "[NoName] bit NOT NULL, " & _
                    "[SNoName] nvarchar (5) NULL, " & _
                    "[SNoNameE] nvarchar (4) NULL, " & _
                    "[NameKh] nvarchar (20) NULL, " & _
                    "[NameKhE] nvarchar (20) NULL, " & _
                    "[Maden] float NULL, " & _
                    "[Daen] float NULL, " & _
                    "[Sol] float NULL, " & _
                    "[Bak] float NULL, " & _
                    "[Rased] float NULL, " & _
                    "[SRased] nvarchar (4) NULL, " & _
                    "[SRasedE] nvarchar (6) NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[RMoney] nvarchar (10) NULL, " & _
                    "[Kind] nvarchar (20) NULL, " & _
                    "[KindE] nvarchar (20) NULL, " & _
                    "[KindR] nvarchar (50) NULL, " & _
                    "[Date] date NULL, " & _
                    "[Note] nvarchar (120) NULL, " & _
                    "[Nationality] nvarchar (25) NULL, " & _
                    "[Phone1] nvarchar (15) NULL, " & _
                    "[Phone2] nvarchar (15) NULL, " & _
                    "[Phone3] nvarchar (15) NULL, " & _
                    "[Fax] nvarchar (15) NULL, " & _
                    "[Identity] nvarchar (25) NULL, " & _
                    "[EMail] nvarchar (80) NULL, " & _
                    "[Web] nvarchar (80) NULL, " & _
                    "[Addr1] nvarchar (50) NULL, " & _
                    "[Addr2] nvarchar (50) NULL, " & _
                    "[Addr3] nvarchar (50) NULL, " & _
                    "[Addr4] nvarchar (80) NULL, " & _
                    "[Addr5] nvarchar (30) NULL, " & _
                    "[Addr6] nvarchar (120) NULL, " & _
                    "[TSale] nvarchar (25) NULL, " & _
                    "[TSaleE] nvarchar (25) NULL, " & _
                    "[Discount] float NULL, " & _
                    "[Gift] bit NOT NULL, " & _
                    "[TPay] nvarchar (20) NULL, " & _
                    "[TPayE] nvarchar (20) NULL, " & _
                    "[Day] nvarchar (10) NULL, " & _
                    "[PayPer] float NULL, " & _
                    "[SP] bit NOT NULL, " & _
                    "[Tools] bit NOT NULL, " & _
                    "[Select] nvarchar (1) NULL, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[LastDate] date NULL)"
        ' GSQLCmd is not declared here. Each statement replaces it with a new SqlCommand bound to
        ' GSQLConnection, so when this method returns it holds the last CREATE VIEW. Every CREATE
        ' below repeats this two-line pattern, and each new statement must be assigned to StrTable
        ' first, or the previous text would run a second time and fail as a duplicate.
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        ' DDL returns no rows. ExecuteNonQuery returns -1 for statements other than INSERT, UPDATE
        ' and DELETE, and that value is ignored here. A failure at this point does not stop the
        ' method.
        GSQLCmd.ExecuteNonQuery()
        ' ACC_B shares most of ACC_A's leading columns. It drops Sol, Bak, NameKh, Kind, KindE,
        ' Date, EMail, Web, Discount, Gift, Tools and the TSale and TPay groups, and adds FRased
        ' and Allow. NoName and SP are its only bit NOT NULL columns, so inserts must fill both.
        ' StrTable is reused, and the ACC_A text is discarded at this assignment.
        StrTable = "CREATE TABLE [ACC_B] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Code] nvarchar (9) NULL, " & _
                    "[Name] nvarchar (50) NULL, " & _
                    "[CodeR] nvarchar (9) NULL, " & _
                    "[NameR] nvarchar (50) NULL, " & _
                    "[Mos] tinyint NULL, " & _
                    "[NoName] bit NOT NULL, " & _
                    "[SNoName] nvarchar (5) NULL, " & _
                    "[SNoNameE] nvarchar (4) NULL, " & _
                    "[Maden] float NULL, " & _
                    "[Daen] float NULL, " & _
                    "[Rased] float NULL, " & _
                    "[SRased] nvarchar (4) NULL, " & _
                    "[SRasedE] nvarchar (6) NULL, " & _
                    "[FRased] float NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[RMoney] nvarchar (10) NULL, " & _
                    "[KindR] nvarchar (50) NULL, " & _
                    "[Note] nvarchar (120) NULL, " & _
                    "[Nationality] nvarchar (25) NULL, " & _
                    "[Phone1] nvarchar (15) NULL, " & _
                    "[Phone2] nvarchar (15) NULL, " & _
                    "[Phone3] nvarchar (15) NULL, " & _
                    "[Fax] nvarchar (15) NULL, " & _
                    "[Identity] nvarchar (25) NULL, " & _
                    "[Addr1] nvarchar (50) NULL, " & _
                    "[Addr2] nvarchar (50) NULL, " & _
                    "[Addr3] nvarchar (50) NULL, " & _
                    "[Addr4] nvarchar (80) NULL, " & _
                    "[Addr5] nvarchar (30) NULL, " & _
                    "[Addr6] nvarchar (120) NULL, " & _
                    "[Allow] int NULL, " & _
                    "[SP] bit NOT NULL, " & _
                    "[Select] nvarchar (1) NULL, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' The ACC_D_E view matches ACC_D rows to ACC_E rows through ACC_D.Number = ACC_E.Number,
        ' so this identity Number is the value ACC_E rows must copy to appear with their ACC_D
        ' row. Abeer, SP, Audit and Send are bit NOT NULL and must be set on insert. NumRec is
        ' nvarchar(15) here, but ACC_S and Stock_L declare a NumRec as bigint.
        StrTable = "CREATE TABLE [ACC_D] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Date] date NULL, " & _
                    "[NumB] bigint NULL, " & _
                    "[NumRec] nvarchar (15) NULL, " & _
                    "[NumInv] bigint NULL, " & _
                    "[Code] tinyint NULL, " & _
                    "[NoInv] nvarchar (20) NULL, " & _
                    "[NoInvE] nvarchar (30) NULL, " & _
                    "[Maden] float NULL, " & _
                    "[Daen] float NULL, " & _
                    "[Betwen] float NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[RMoney] nvarchar (10) NULL, " & _
                    "[SolM] float NULL, " & _
                    "[NumCodeD] bigint NULL, " & _
                    "[CodeD] nvarchar (9) NULL, " & _
                    "[NameD] nvarchar (50) NULL, " & _
                    "[Note] nvarchar (255) NULL, " & _
                    "[Abeer] bit NOT NULL, " & _
                    "[SP] bit NOT NULL, " & _
                    "[Audit] bit NOT NULL, " & _
                    "[Send] bit NOT NULL, " & _
                    "[SSend] nvarchar (8) NULL, " & _
                    "[SSendE] nvarchar (8) NULL, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' ACC_E has its own identity Id. Its Number is an ordinary nullable bigint that the
        ' ACC_D_E view equates with ACC_D.Number, so several ACC_E rows can share one ACC_D row
        ' and each appears as its own view row. A row whose Number is NULL, or matches no ACC_D
        ' row, is left out of that inner join. Abeer is its only bit NOT NULL column. NumInv is
        ' int here but bigint in ACC_D.
        StrTable = "CREATE TABLE [ACC_E] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Number] bigint NULL, " & _
                    "[Num] int NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[RMoney] nvarchar (10) NULL, " & _
                    "[SolM] float NULL, " & _
                    "[NumCode] bigint NULL, " & _
                    "[Code] nvarchar (9) NULL, " & _
                    "[Name] nvarchar (50) NULL, " & _
                    "[Maden] float NULL, " & _
                    "[Daen] float NULL, " & _
                    "[Note] nvarchar (255) NULL, " & _
                    "[Abeer] bit NOT NULL, " & _
                    "[SNumInv] nvarchar (15) NULL, " & _
                    "[NumInv] int NULL, " & _
                    "[SNumDoc] nvarchar (15) NULL, " & _
                    "[NumDoc] int NULL, " & _
                    "[Type] tinyint NULL, " & _
                    "[NCustomer] int NULL, " & _
                    "[CCode] nvarchar (9) NULL, " & _
                    "[Customer] nvarchar (50) NULL, " & _
                    "[Date] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' ACC_K holds three NumCode/Code/Name groups, five NumRec columns and an
        ' NCustomer/CCode/Customer group in a single row. FDate and TDate are date columns, while
        ' PDate, RDate, EnDate and EmDate are nvarchar(10), so those four sort and compare as
        ' text. Part1, Audit, SP and Send are bit NOT NULL and must be set on insert. SAmount
        ' comes after LastDate as the final column.
        StrTable = "CREATE TABLE [ACC_K] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[NumB] bigint NULL, " & _
                    "[NumDoc] nvarchar (15) NULL, " & _
                    "[Type] nvarchar (30) NULL, " & _
                    "[NoInv] nvarchar (20) NULL, " & _
                    "[NoInvE] nvarchar (30) NULL, " & _
                    "[FDate] date NULL, " & _
                    "[TDate] date NULL, " & _
                    "[PDate] nvarchar (10) NULL, " & _
                    "[RDate] nvarchar (10) NULL, " & _
                    "[EnDate] nvarchar (10) NULL, " & _
                    "[EmDate] nvarchar (10) NULL, " & _
                    "[NumRec1] bigint NULL, " & _
                    "[NumRec2] bigint NULL, " & _
                    "[NumRec3] bigint NULL, " & _
                    "[NumRec4] bigint NULL, " & _
                    "[NumRec5] bigint NULL, " & _
                    "[Part1] bit NOT NULL, " & _
                    "[Amount] float NULL, " & _
                    "[SolPay] float NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[RMoney] nvarchar (10) NULL, " & _
                    "[SolM] float NULL, " & _
                    "[NumCode1] bigint NULL, " & _
                    "[Code1] nvarchar (9) NULL, " & _
                    "[Name1] nvarchar (50) NULL, " & _
                    "[NumCode2] bigint NULL, " & _
                    "[Code2] nvarchar (9) NULL, " & _
                    "[Name2] nvarchar (50) NULL, " & _
                    "[NumCode3] bigint NULL, " & _
                    "[Code3] nvarchar (9) NULL, " & _
                    "[Name3] nvarchar (50) NULL, " & _
                    "[NCustomer] bigint NULL, " & _
                    "[CCode] nvarchar (9) NULL, " & _
                    "[Customer] nvarchar (50) NULL, " & _
                    "[Note] nvarchar (255) NULL, " & _
                    "[TypeInv] tinyint NULL, " & _
                    "[NumInv] bigint NULL, " & _
                    "[SNumInv] nvarchar (15) NULL, " & _
                    "[Audit] bit NOT NULL, " & _
                    "[SP] bit NOT NULL, " & _
                    "[Send] bit NOT NULL, " & _
                    "[SSend] nvarchar (8) NULL, " & _
                    "[SSendE] nvarchar (8) NULL, " & _
                    "[SPay] nvarchar (20) NULL, " & _
                    "[SPayE] nvarchar (20) NULL, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[LastDate] date NULL, " & _
                    "[SAmount] nvarchar (255) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' In ACC_S, NumInv is nvarchar(15) and NumRec is bigint, the reverse of ACC_D, where
        ' NumRec is text and NumInv is bigint. It has two NumCode/Code/Name groups, and Audit, SP
        ' and Send are bit NOT NULL, so an insert must set all three.
        StrTable = "CREATE TABLE [ACC_S] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Date] date NULL, " & _
                    "[NumB] bigint NULL, " & _
                    "[NumInv] nvarchar (15) NULL, " & _
                    "[NumRec] bigint NULL, " & _
                    "[CodeInv] tinyint NULL, " & _
                    "[NoInv] nvarchar (20) NULL, " & _
                    "[NoInvE] nvarchar (30) NULL, " & _
                    "[Total] float NULL, " & _
                    "[NDoc] bigint NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[RMoney] nvarchar (10) NULL, " & _
                    "[SolM] float NULL, " & _
                    "[NumCode1] bigint NULL, " & _
                    "[Code1] nvarchar (9) NULL, " & _
                    "[Name1] nvarchar (50) NULL, " & _
                    "[NumCode2] bigint NULL, " & _
                    "[Code2] nvarchar (9) NULL, " & _
                    "[Name2] nvarchar (50) NULL, " & _
                    "[Note] nvarchar (255) NULL, " & _
                    "[Audit] bit NOT NULL, " & _
                    "[SP] bit NOT NULL, " & _
                    "[Send] bit NOT NULL, " & _
                    "[SSend] nvarchar (8) NULL, " & _
                    "[SSendE] nvarchar (8) NULL, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' ACC_T has no bit NOT NULL column, so a row can be inserted with every field NULL apart
        ' from the generated Id. Number (bigint) and NumK (int) are plain nullable columns with no
        ' declared foreign key, so the database does not tie them to any other row. NumDoc is
        ' text.
        StrTable = "CREATE TABLE [ACC_T] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Number] bigint NULL, " & _
                    "[Num] int NULL, " & _
                    "[NumK] int NULL, " & _
                    "[NumDoc] nvarchar (15) NULL, " & _
                    "[Amount] float NULL, " & _
                    "[Note] nvarchar (255) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' ACC_X stores only a Note with UserName and LastDate. Writing nvarchar(255) without a
        ' space before the length is accepted the same as the spaced form used elsewhere.
        StrTable = "CREATE TABLE [ACC_X] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Note] nvarchar(255) NULL, " & _
                    "[UserName] nvarchar(50) NULL, " & _
                    "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' The three Stock views inner-join ACC_Y on ACC_Y.Money = Stock_A.Money to bring in
        ' ACC_Y.SolM. A Stock_A row whose Money matches no ACC_Y row is missing from those views.
        ' Each further ACC_Y row with the same Money and a different SolM adds another output row.
        ' SolO is smallint, so it holds -32768 to 32767.
        StrTable = "CREATE TABLE [ACC_Y] " & _
                   "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                   "[Money] nvarchar (25) NULL, " & _
                   "[RMoney] nvarchar (10) NULL, " & _
                   "[PMoney] nvarchar (10) NULL, " & _
                   "[SolM] float NULL, " & _
                   "[SolN] float NULL, " & _
                   "[SolO] smallint NULL, " & _
                   "[UserName] nvarchar (50) NULL, " & _
                   "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' ACC_Z has one data column, Ras, plus the UserName and LastDate pair shared by most
        ' tables here.
        StrTable = "CREATE TABLE [ACC_Z] " & _
        "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
        "[Ras] nvarchar(50) NULL, " & _
        "[UserName] nvarchar(50) NULL, " & _
        "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' In Phones, Birthday, DateBegin and DateEnd are nvarchar(10), so the database does not
        ' check them as dates and they order as text: '10/01' sorts before '9/30' because '1'
        ' precedes '9'. Column names such as Palce must be spelled exactly as declared in queries.
        ' Only Number is NOT NULL, so an insert can leave every other column out.
        StrTable = "CREATE TABLE [Phones] " & _
        "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
        "[Code] nvarchar (50) NULL, " & _
        "[FirstName] nvarchar (100) NULL, " & _
        "[LastName] nvarchar (100) NULL, " & _
        "[Father] nvarchar (100) NULL, " & _
        "[Mother] nvarchar (100) NULL, " & _
        "[Palce] nvarchar (100) NULL, " & _
        "[Birthday] nvarchar (10) NULL, " & _
        "[DateBegin] nvarchar (10) NULL, " & _
        "[DateEnd] nvarchar (10) NULL, " & _
        "[Nationality] nvarchar (25) NULL, " & _
        "[Phone1] nvarchar (15) NULL, " & _
        "[Phone2] nvarchar (15) NULL, " & _
        "[Phone3] nvarchar (15) NULL, " & _
        "[Fax] nvarchar (15) NULL, " & _
        "[EMail] nvarchar (80) NULL, " & _
        "[Web] nvarchar (80) NULL, " & _
        "[Addr1] nvarchar (50) NULL, " & _
        "[Addr2] nvarchar (50) NULL, " & _
        "[Addr3] nvarchar (50) NULL, " & _
        "[Addr4] nvarchar (80) NULL, " & _
        "[Addr5] nvarchar (30) NULL, " & _
        "[Addr6] nvarchar (120) NULL, " & _
        "[Job] nvarchar (120) NULL, " & _
        "[Mark] nvarchar (120) NULL, " & _
        "[ByName] nvarchar (120) NULL, " & _
        "[Note] nvarchar (120) NULL, " & _
        "[UserName] nvarchar (50) NULL, " & _
        "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' Constants: Check0 through Check39 are 40 bit NOT NULL columns without defaults, so an
        ' insert must give every one of them a value. Code1–Code14, Name1–Name14 and
        ' NumCode1–NumCode14 form 14 parallel groups, so adding a fifteenth means three new
        ' columns. Digits is tinyint and holds 0 to 255. [DataBase] and [Group] are bracketed
        ' because DATABASE and GROUP are reserved words.
        StrTable = "CREATE TABLE [Constants] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Check0] bit NOT NULL, " & _
                    "[Check1] bit NOT NULL, " & _
                    "[Check2] bit NOT NULL, " & _
                    "[Check3] bit NOT NULL, " & _
                    "[Check4] bit NOT NULL, " & _
                    "[Check5] bit NOT NULL, " & _
                    "[Check6] bit NOT NULL, " & _
                    "[Check7] bit NOT NULL, " & _
                    "[Check8] bit NOT NULL, " & _
                    "[Check9] bit NOT NULL, " & _
                    "[Check10] bit NOT NULL, " & _
                    "[Check11] bit NOT NULL, " & _
                    "[Check12] bit NOT NULL, " & _
                    "[Check13] bit NOT NULL, " & _
                    "[Check14] bit NOT NULL, " & _
                    "[Check15] bit NOT NULL, " & _
                    "[Check16] bit NOT NULL, " & _
                    "[Check17] bit NOT NULL, " & _
                    "[Check18] bit NOT NULL, " & _
                    "[Check19] bit NOT NULL, " & _
                    "[Check20] bit NOT NULL, " & _
                    "[Check21] bit NOT NULL, " & _
                    "[Check22] bit NOT NULL, " & _
                    "[Check23] bit NOT NULL, " & _
                    "[Check24] bit NOT NULL, " & _
                    "[Check25] bit NOT NULL, " & _
                    "[Check26] bit NOT NULL, " & _
                    "[Check27] bit NOT NULL, " & _
                    "[Check28] bit NOT NULL, " & _
                    "[Check29] bit NOT NULL, " & _
                    "[Check30] bit NOT NULL, " & _
                    "[Check31] bit NOT NULL, " & _
                    "[Check32] bit NOT NULL, " & _
                    "[Check33] bit NOT NULL, " & _
                    "[Check34] bit NOT NULL, " & _
                    "[Check35] bit NOT NULL, " & _
                    "[Check36] bit NOT NULL, " & _
                    "[Check37] bit NOT NULL, " & _
                    "[Check38] bit NOT NULL, " & _
                    "[Check39] bit NOT NULL, " & _
                    "[Stock] nvarchar (50) NULL, " & _
                    "[Group] nvarchar (50) NULL, " & _
                    "[Kind] nvarchar (50) NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[SalePrice] nvarchar (50) NULL, " & _
                    "[SalePriceE] nvarchar (50) NULL, " & _
                    "[PurPrice] nvarchar (50) NULL, " & _
                    "[PurPriceE] nvarchar (50) NULL, " & _
                    "[Code1] nvarchar (9) NULL, " & _
                    "[Name1] nvarchar (50) NULL, " & _
                    "[Code2] nvarchar (9) NULL, " & _
                    "[Name2] nvarchar (50) NULL, " & _
                    "[Code3] nvarchar (9) NULL, " & _
                    "[Name3] nvarchar (50) NULL, " & _
                    "[Code4] nvarchar (9) NULL, " & _
                    "[Name4] nvarchar (50) NULL, " & _
                    "[Code5] nvarchar (9) NULL, " & _
                    "[Name5] nvarchar (50) NULL, " & _
                    "[Code6] nvarchar (9) NULL, " & _
                    "[Name6] nvarchar (50) NULL, " & _
                    "[Code7] nvarchar (9) NULL, " & _
                    "[Name7] nvarchar (50) NULL, " & _
                    "[Code8] nvarchar (9) NULL, " & _
                    "[Name8] nvarchar (50) NULL, " & _
                    "[Code9] nvarchar (9) NULL, " & _
                    "[Name9] nvarchar (50) NULL, " & _
                    "[Code10] nvarchar (9) NULL, " & _
                    "[Name10] nvarchar (50) NULL, " & _
                    "[Code11] nvarchar (9) NULL, " & _
                    "[Name11] nvarchar (50) NULL, " & _
                    "[Code12] nvarchar (9) NULL, " & _
                    "[Name12] nvarchar (50) NULL, " & _
                    "[Code13] nvarchar (9) NULL, " & _
                    "[Name13] nvarchar (50) NULL, " & _
                    "[Code14] nvarchar (9) NULL, " & _
                    "[Name14] nvarchar (50) NULL, " & _
                    "[NumCode1] bigint NULL, " & _
                    "[NumCode2] bigint NULL, " & _
                    "[NumCode3] bigint NULL, " & _
                    "[NumCode4] bigint NULL, " & _
                    "[NumCode5] bigint NULL, " & _
                    "[NumCode6] bigint NULL, " & _
                    "[NumCode7] bigint NULL, " & _
                    "[NumCode8] bigint NULL, " & _
                    "[NumCode9] bigint NULL, " & _
                    "[NumCode10] bigint NULL, " & _
                    "[NumCode11] bigint NULL, " & _
                    "[NumCode12] bigint NULL, " & _
                    "[NumCode13] bigint NULL, " & _
                    "[NumCode14] bigint NULL, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[Title1] nvarchar (255) NULL, " & _
                    "[Title2] nvarchar (255) NULL, " & _
                    "[Title3] nvarchar (255) NULL, " & _
                    "[Digits] tinyint NULL, " & _
                    "[DataBase] nvarchar (255) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' List rows are keyed by the identity Id. Table_Number and Serial_Number are plain ints
        ' with no uniqueness constraint, so duplicate pairs are accepted. Field_Caption2 and
        ' Field_Width each have a Def_ twin, and Field_Type holds at most one character.
        StrTable = "CREATE TABLE [List] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Table_Number] int NULL, " & _
                    "[Serial_Number] int NULL, " & _
                    "[Field_Name] nvarchar (255) NULL, " & _
                    "[Field_Caption1] nvarchar (255) NULL, " & _
                    "[Field_Caption2] nvarchar (255) NULL, " & _
                    "[Field_Width] int NULL, " & _
                    "[Def_Field_Caption2] nvarchar (255) NULL, " & _
                    "[Def_Field_Width] int NULL, " & _
                    "[Field_Type] nvarchar (1) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' [Desc] and [Type] are bracketed; DESC is a reserved word and would break the statement
        ' without brackets. Alert is int and SAlert is nvarchar(10). Date is a date column, and no
        ' column here is NOT NULL apart from Number.
        StrTable = "CREATE TABLE [Panel] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Desc] nvarchar (100) NULL, " & _
                    "[Type] nvarchar (50) NULL, " & _
                    "[Alert] int NULL, " & _
                    "[SAlert] nvarchar (10) NULL, " & _
                    "[Date] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Save holds ten Text columns (Text01–Text10) of 255 characters each, plus two date
        ' columns, FDate and TDate. [Group] needs brackets because GROUP is reserved. Id is the
        ' only NOT NULL column.
        StrTable = "CREATE TABLE [Save] " & _
       "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
       "[CodeA] nvarchar (50) NULL, " & _
       "[FDate] date NULL, " & _
       "[TDate] date NULL, " & _
       "[SMoney] nvarchar (50) NULL, " & _
       "[AMoney] nvarchar (50) NULL, " & _
       "[SName] nvarchar (70) NULL, " & _
       "[Stock] nvarchar (70) NULL, " & _
       "[Group] nvarchar (70) NULL, " & _
       "[Text01] nvarchar (255) NULL, " & _
       "[Text02] nvarchar (255) NULL, " & _
       "[Text03] nvarchar (255) NULL, " & _
       "[Text04] nvarchar (255) NULL, " & _
       "[Text05] nvarchar (255) NULL, " & _
       "[Text06] nvarchar (255) NULL, " & _
       "[Text07] nvarchar (255) NULL, " & _
       "[Text08] nvarchar (255) NULL, " & _
       "[Text09] nvarchar (255) NULL, " & _
       "[Text10] nvarchar (255) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' Stock_B.Number carries this identity Number in the Stock views, and those views match
        ' Stock_A.Money against ACC_Y.Money. Gather, DefType and SP are bit NOT NULL and must be
        ' set on insert. The views do not read this table's FNum, NumIn, NumOut, NumNow,
        ' U-prefixed, Rased1, Rased2 or SolRet columns; they take those figures as sums from
        ' Stock_B. The Pur, Sale and other columns are read directly from here.
        StrTable = "CREATE TABLE [Stock_A] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Code] nvarchar (20) NULL, " & _
                    "[NameA] nvarchar (50) NULL, " & _
                    "[NameE] nvarchar (50) NULL, " & _
                    "[NoPec] nvarchar (9) NULL, " & _
                    "[NoPecE] nvarchar (9) NULL, " & _
                    "[Gather] bit NOT NULL, " & _
                    "[FileName] nvarchar (255) NULL, " & _
                    "[GNum] bigint NULL, " & _
                    "[GCode] nvarchar (10) NULL, " & _
                    "[Group] nvarchar (50) NULL, " & _
                    "[Quality] nvarchar (80) NULL, " & _
                    "[Mensure] nvarchar (50) NULL, " & _
                    "[Source] nvarchar (50) NULL, " & _
                    "[Place] nvarchar (50) NULL, " & _
                    "[Maker] nvarchar (50) NULL, " & _
                    "[Color] nvarchar (50) NULL, " & _
                    "[Origin] nvarchar (50) NULL, " & _
                    "[Style] nvarchar (50) NULL, " & _
                    "[Type1] nvarchar (10) NULL, " & _
                    "[Type2] nvarchar (10) NULL, " & _
                    "[Serial1] nvarchar (30) NULL, " & _
                    "[Serial2] nvarchar (30) NULL, " & _
                    "[NumType] float NULL, " & _
                    "[DefType] bit NOT NULL, " & _
                    "[NumLow] float NULL, " & _
                    "[NumHigh] float NULL, " & _
                    "[FNum1] float NULL, " & _
                    "[FNum2] float NULL, " & _
                    "[NumIn1] float NULL, " & _
                    "[NumIn2] float NULL, " & _
                    "[NumOut1] float NULL, " & _
                    "[NumOut2] float NULL, " & _
                    "[NumNow1] float NULL, " & _
                    "[NumNow2] float NULL, " & _
                    "[UFNum1] float NULL, " & _
                    "[UFNum2] float NULL, " & _
                    "[UNumIn1] float NULL, " & _
                    "[UNumIn2] float NULL, " & _
                    "[UNumOut1] float NULL, " & _
                    "[UNumOut2] float NULL, " & _
                    "[UNumNow1] float NULL, " & _
                    "[UNumNow2] float NULL, " & _
                    "[NH] float NULL, " & _
                    "[VAT] float NULL, " & _
                    "[Gift] float NULL, " & _
                    "[NumG] bigint NULL, " & _
                    "[CodeG] nvarchar (20) NULL, " & _
                    "[TypeG1] nvarchar (10) NULL, " & _
                    "[NumT] float NULL, " & _
                    "[TypeG2] nvarchar (10) NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[RMoney] nvarchar (10) NULL, " & _
                    "[NoTK] nvarchar (25) NULL, " & _
                    "[NoTKE] nvarchar (25) NULL, " & _
                    "[Pur01] float NULL, " & _
                    "[Pur02] float NULL, " & _
                    "[Pur03] float NULL, " & _
                    "[Pur04] float NULL, " & _
                    "[Pur05] float NULL, " & _
                    "[Pur06] float NULL, " & _
                    "[Pur11] float NULL, " & _
                    "[Pur12] float NULL, " & _
                    "[Pur13] float NULL, " & _
                    "[Pur14] float NULL, " & _
                    "[Pur15] float NULL, " & _
                    "[Pur16] float NULL, " & _
                    "[PurF11] float NULL, " & _
                    "[PurF12] float NULL, " & _
                    "[PurF21] float NULL, " & _
                    "[PurF22] float NULL, " & _
                    "[Sale01] float NULL, " & _
                    "[Sale02] float NULL, " & _
                    "[Sale03] float NULL, " & _
                    "[Sale04] float NULL, " & _
                    "[Sale05] float NULL, " & _
                    "[Sale06] float NULL, " & _
                    "[Sale11] float NULL, " & _
                    "[Sale12] float NULL, " & _
                    "[Sale13] float NULL, " & _
                    "[Sale14] float NULL, " & _
                    "[Sale15] float NULL, " & _
                    "[Sale16] float NULL, " & _
                    "[LSale1] float NULL, " & _
                    "[OSale1] float NULL, " & _
                    "[WSale1] float NULL, " & _
                    "[ASale1] float NULL, " & _
                    "[LSale2] float NULL, " & _
                    "[OSale2] float NULL, " & _
                    "[WSale2] float NULL, " & _
                    "[ASale2] float NULL, " & _
                    "[Rased1] float NULL, " & _
                    "[Rased2] float NULL, " & _
                    "[SolRet] float NULL, " & _
                    "[Note] nvarchar (120) NULL, " & _
                    "[SP] bit NOT NULL, " & _
                    "[Select] nvarchar (1) NULL, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Each Stock_B row names a Stock_A.Number, and the views add up all rows that share that
        ' Number. Its Stock, Mensure and Color decide how finely Stock_1 and Stock_2 split those
        ' sums. There is no bit NOT NULL column here. The Pur, Sale, LSale, OSale, WSale and ASale
        ' columns reuse Stock_A's names, but no view below reads them from this table.
        StrTable = "CREATE TABLE [Stock_B] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Number] bigint NULL, " & _
                    "[Code] nvarchar (20) NULL, " & _
                    "[Stock] nvarchar (50) NULL, " & _
                    "[Mensure] nvarchar (50) NULL, " & _
                    "[Color] nvarchar (50) NULL, " & _
                    "[FNum1] float NULL, " & _
                    "[FNum2] float NULL, " & _
                    "[NumIn1] float NULL, " & _
                    "[NumIn2] float NULL, " & _
                    "[NumOut1] float NULL, " & _
                    "[NumOut2] float NULL, " & _
                    "[NumNow1] float NULL, " & _
                    "[NumNow2] float NULL, " & _
                    "[UFNum1] float NULL, " & _
                    "[UFNum2] float NULL, " & _
                    "[UNumIn1] float NULL, " & _
                    "[UNumIn2] float NULL, " & _
                    "[UNumOut1] float NULL, " & _
                    "[UNumOut2] float NULL, " & _
                    "[UNumNow1] float NULL, " & _
                    "[UNumNow2] float NULL, " & _
                    "[Pur01] float NULL, " & _
                    "[Pur02] float NULL, " & _
                    "[Pur03] float NULL, " & _
                    "[Pur04] float NULL, " & _
                    "[Pur05] float NULL, " & _
                    "[Pur06] float NULL, " & _
                    "[Pur11] float NULL, " & _
                    "[Pur12] float NULL, " & _
                    "[Pur13] float NULL, " & _
                    "[Pur14] float NULL, " & _
                    "[Pur15] float NULL, " & _
                    "[Pur16] float NULL, " & _
                    "[PurF11] float NULL, " & _
                    "[PurF12] float NULL, " & _
                    "[PurF21] float NULL, " & _
                    "[PurF22] float NULL, " & _
                    "[Sale01] float NULL, " & _
                    "[Sale02] float NULL, " & _
                    "[Sale03] float NULL, " & _
                    "[Sale04] float NULL, " & _
                    "[Sale05] float NULL, " & _
                    "[Sale06] float NULL, " & _
                    "[Sale11] float NULL, " & _
                    "[Sale12] float NULL, " & _
                    "[Sale13] float NULL, " & _
                    "[Sale14] float NULL, " & _
                    "[Sale15] float NULL, " & _
                    "[Sale16] float NULL, " & _
                    "[LSale1] float NULL, " & _
                    "[OSale1] float NULL, " & _
                    "[WSale1] float NULL, " & _
                    "[ASale1] float NULL, " & _
                    "[LSale2] float NULL, " & _
                    "[OSale2] float NULL, " & _
                    "[WSale2] float NULL, " & _
                    "[ASale2] float NULL, " & _
                    "[Rased1] float NULL, " & _
                    "[Rased2] float NULL, " & _
                    "[SolRet] float NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' In Stock_C, Type is nvarchar(10) and TPrice is text, while Qty, UPrice and Total are
        ' float. No constraint ties Total to Qty times UPrice, so whatever writes a row has to
        ' keep them consistent.
        StrTable = "CREATE TABLE [Stock_C] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Number] bigint NULL, " & _
                    "[NumCode] bigint NULL, " & _
                    "[Code] nvarchar (20) NULL, " & _
                    "[Name] nvarchar (50) NULL, " & _
                    "[Mensure] nvarchar (50) NULL, " & _
                    "[Color] nvarchar (50) NULL, " & _
                    "[Type] nvarchar (10) NULL, " & _
                    "[Qty] float NULL, " & _
                    "[TPrice] nvarchar (25) NULL, " & _
                    "[UPrice] float NULL, " & _
                    "[Total] float NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Stock_D: CodeA has the nvarchar(9) width of the Code columns in ACC_A and ACC_B, and
        ' CodeB the nvarchar(20) width of Stock_A.Code. The widths match, but no foreign key is
        ' declared.
        StrTable = "CREATE TABLE [Stock_D] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[NumInv] bigint NULL, " & _
                    "[CodeA] nvarchar (9) NULL, " & _
                    "[CodeB] nvarchar (20) NULL, " & _
                    "[Date] date NULL, " & _
                    "[UPrice] float NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[SolM] float NULL, " & _
                    "[Type] nvarchar (10) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Stock_F is the header side of the Stock_F_G view, joined through Stock_F.Number =
        ' Stock_G.Number. That view reads NoInv and CodeInv from here to choose each line's sign
        ' and whether the line feeds QtyIn, QtyOut or neither. A NoInv value the view does not
        ' name gets sign 1 and 0 in both QtyIn and QtyOut. Audit, SP and Send are bit NOT NULL.
        ' MVAT is stored here but the view does not select it.
        StrTable = "CREATE TABLE [Stock_F] " & _
        "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
        "[Date] date NULL, " & _
        "[NumB] bigint NULL, " & _
        "[NumInv] nvarchar (15) NULL, " & _
        "[NumOrder] nvarchar (15) NULL, " & _
        "[NumRec] bigint NULL, " & _
        "[CodeInv] tinyint NULL, " & _
        "[NoInv] nvarchar (20) NULL, " & _
        "[NoInvE] nvarchar (30) NULL, " & _
        "[Total] float NULL, " & _
        "[SolNet] float NULL, " & _
        "[SolH] float NULL, " & _
        "[SolOther] float NULL, " & _
        "[SolD] float NULL, " & _
        "[SolPay] float NULL, " & _
        "[SolRet] float NULL, " & _
        "[MVAT] float NULL, " & _
        "[Discount] float NULL, " & _
        "[Money] nvarchar (25) NULL, " & _
        "[RMoney] nvarchar (10) NULL, " & _
        "[SolM] float NULL, " & _
        "[NumCode] bigint NULL, " & _
        "[Code] nvarchar (9) NULL, " & _
        "[Name] nvarchar (50) NULL, " & _
        "[NCustomer] bigint NULL, " & _
        "[CCode] nvarchar (9) NULL, " & _
        "[Customer] nvarchar (50) NULL, " & _
        "[TSale] nvarchar (25) NULL, " & _
        "[TSaleE] nvarchar (25) NULL, " & _
        "[TPay] nvarchar (20) NULL, " & _
        "[TPayE] nvarchar (20) NULL, " & _
        "[PayTime] int NULL, " & _
        "[Note] nvarchar (255) NULL, " & _
        "[SalesMan] nvarchar (50) NULL, " & _
        "[Audit] bit NOT NULL, " & _
        "[SP] bit NOT NULL, " & _
        "[Send] bit NOT NULL, " & _
        "[SSend] nvarchar (8) NULL, " & _
        "[SSendE] nvarchar (8) NULL, " & _
        "[Pay] nvarchar (7) NULL, " & _
        "[PayE] nvarchar (7) NULL, " & _
        "[Payment] float NULL, " & _
        "[CPay] int NULL, " & _
        "[FPay] date NULL, " & _
        "[UserName] nvarchar (50) NULL, " & _
        "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' Stock_F_G tests TypeE, VAT and Gather from each line. TypeE is compared with '' and 'X',
        ' so a NULL TypeE matches neither. VAT is compared with 0 and 1. Gather, the only bit NOT
        ' NULL column, is compared with the strings 'True' and 'False', which SQL Server converts
        ' to 1 and 0. TVAT is a multiplier for one NoInv value. NumCode is int here, although
        ' Stock_A.Number is bigint.
        StrTable = "CREATE TABLE [Stock_G] " & _
        "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
        "[Number] bigint NULL, " & _
        "[Num] int NULL, " & _
        "[Stock] nvarchar (50) NULL, " & _
        "[Group] nvarchar (50) NULL, " & _
        "[NumCode] int NULL, " & _
        "[Code] nvarchar (20) NULL, " & _
        "[Name] nvarchar (50) NULL, " & _
        "[Serial] nvarchar (30) NULL, " & _
        "[BarCode] nvarchar (30) NULL, " & _
        "[Note] nvarchar (50) NULL, " & _
        "[Mensure] nvarchar (50) NULL, " & _
        "[Color] nvarchar (50) NULL, " & _
        "[Date1] date NULL, " & _
        "[Date2] date NULL, " & _
        "[Type] nvarchar (10) NULL, " & _
        "[TypeE] nvarchar (10) NULL, " & _
        "[Discount] float NULL, " & _
        "[VAT] float NULL, " & _
        "[Qty] float NULL, " & _
        "[UPrice] float NULL, " & _
        "[Total] float NULL, " & _
        "[TVAT] float NULL, " & _
        "[SolRet] float NULL, " & _
        "[Gather] bit NOT NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Stock_I has one Desc/Amount/Note entry per row, tied to a Number and ordered by Num.
        ' [Desc] needs brackets because DESC is reserved. No column is NOT NULL apart from Id.
        StrTable = "CREATE TABLE [Stock_I] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Number] bigint NULL, " & _
                    "[Num] int NULL, " & _
                    "[Desc] nvarchar (50) NULL, " & _
                    "[Amount] float NULL, " & _
                    "[Note] nvarchar (80) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Stock_J holds a Payment float per row together with NumInv, NumDoc, NumCode, Code and
        ' CCode. No foreign key is declared, so nothing in the database links these rows to
        ' Stock_F.
        StrTable = "CREATE TABLE [Stock_J] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[NumInv] bigint NULL, " & _
                    "[NumDoc] bigint NULL, " & _
                    "[NumCode] bigint NULL, " & _
                    "[Code] nvarchar (9) NULL, " & _
                    "[CCode] nvarchar (9) NULL, " & _
                    "[Date] date NULL, " & _
                    "[Payment] float NULL, " & _
                    "[Note] nvarchar (255) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' Stock_L is the header of the Stock_L_M view, joined by Stock_L.Number = Stock_M.Number.
        ' Compared with Stock_F, it lacks NumOrder, CodeInv, SolOther, SolPay, SolRet, MVAT and
        ' the TSale, TPay and Pay groups. Audit, SP and Send are bit NOT NULL and must be set on
        ' insert.
        StrTable = "CREATE TABLE [Stock_L] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Date] date NULL, " & _
                    "[NumB] bigint NULL, " & _
                    "[NumInv] nvarchar (15) NULL, " & _
                    "[NumRec] bigint NULL, " & _
                    "[NoInv] nvarchar (20) NULL, " & _
                    "[NoInvE] nvarchar (30) NULL, " & _
                    "[Total] float NULL, " & _
                    "[SolNet] float NULL, " & _
                    "[SolH] float NULL, " & _
                    "[SolD] float NULL, " & _
                    "[Discount] float NULL, " & _
                    "[Money] nvarchar (25) NULL, " & _
                    "[RMoney] nvarchar (10) NULL, " & _
                    "[SolM] float NULL, " & _
                    "[NumCode] bigint NULL, " & _
                    "[Code] nvarchar (9) NULL, " & _
                    "[Name] nvarchar (50) NULL, " & _
                    "[NCustomer] bigint NULL, " & _
                    "[CCode] nvarchar (9) NULL, " & _
                    "[Customer] nvarchar (50) NULL, " & _
                    "[Note] nvarchar (255) NULL, " & _
                    "[SalesMan] nvarchar (50) NULL, " & _
                    "[Audit] bit NOT NULL, " & _
                    "[SP] bit NOT NULL, " & _
                    "[Send] bit NOT NULL, " & _
                    "[SSend] nvarchar (8) NULL, " & _
                    "[SSendE] nvarchar (8) NULL, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Stock_M rows join to Stock_L by Number. Name is 75 characters wide, wider than the 50
        ' used for names in most tables here, and no column is NOT NULL apart from Id.
        StrTable = "CREATE TABLE [Stock_M] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Number] bigint NULL, " & _
                    "[Num] int NULL, " & _
                    "[Name] nvarchar (75) NULL, " & _
                    "[Qty] float NULL, " & _
                    "[UPrice] float NULL, " & _
                    "[Total] float NULL, " & _
                    "[Note] nvarchar (80) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' Stock_V and Stock_W, created next, have the same layout, with a 10-character Code and an
        ' 80-character Note.
        StrTable = "CREATE TABLE [Stock_V] " & _
        "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
        "[Code] nvarchar (10) NULL, " & _
        "[Name] nvarchar (50) NULL, " & _
        "[Note] nvarchar (80) NULL, " & _
        "[UserName] nvarchar (50) NULL, " & _
        "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Same columns as Stock_V, but a separate table, so the same Code can appear in both
        ' without conflict; neither table declares Code unique.
        StrTable = "CREATE TABLE [Stock_W] " & _
        "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
        "[Code] nvarchar (10) NULL, " & _
        "[Name] nvarchar (50) NULL, " & _
        "[Note] nvarchar (80) NULL, " & _
        "[UserName] nvarchar (50) NULL, " & _
        "[LastDate] date NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Temp has an identity Id, a nullable Number and ten 255-character Text columns, plus
        ' Total1, Total2, Money1 and Money2 as text. Id is the only NOT NULL column, so a blank
        ' insert succeeds.
        StrTable = "CREATE TABLE [Temp] " & _
                    "([Id] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[Number] bigint NULL, " & _
                    "[Total1] nvarchar (255) NULL, " & _
                    "[Total2] nvarchar (255) NULL, " & _
                    "[Money1] nvarchar (50) NULL, " & _
                    "[Money2] nvarchar (50) NULL, " & _
                    "[Text01] nvarchar (255) NULL, " & _
                    "[Text02] nvarchar (255) NULL, " & _
                    "[Text03] nvarchar (255) NULL, " & _
                    "[Text04] nvarchar (255) NULL, " & _
                    "[Text05] nvarchar (255) NULL, " & _
                    "[Text06] nvarchar (255) NULL, " & _
                    "[Text07] nvarchar (255) NULL, " & _
                    "[Text08] nvarchar (255) NULL, " & _
                    "[Text09] nvarchar (255) NULL, " & _
                    "[Text10] nvarchar (255) NULL)"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' The string is left without its closing parenthesis because the loop below appends the
        ' numbered columns. Net and Code are bit NOT NULL. Code is a bit here, unlike the text
        ' Code columns of the other tables.
        StrTable = "CREATE TABLE [Users] " & _
                    "([Number] bigint Primary Key NOT NULL IDENTITY (1, 1) NOT FOR REPLICATION, " & _
                    "[UserName] nvarchar (50) NULL, " & _
                    "[PassWord] nvarchar (50) NULL, " & _
                    "[Net] bit NOT NULL, " & _
                    "[Code] bit NOT NULL"
        ' Starts at 1 so that the first generated column is [1].
        Home = 1
        ' Runs while Home is 169 or less, which gives 169 passes for columns [1] through [169]. It
        ' exits when Home reaches 170. Changing 169 changes how many columns the table gets.
        Do While Not (Home > 169)
            ' Str puts a leading space before a positive number, so Trim is needed: for Home = 7,
            ' Str gives " 7", Trim gives "7", and the text grows by ", [7] bit NOT NULL". All 169
            ' columns are bit NOT NULL without defaults, so an insert into [Users] must supply all
            ' 169, plus Net and Code.
            StrTable = StrTable & ", [" & Trim(Str(Home)) & "] bit NOT NULL"
            Home = Home + 1
        Loop
        ' Closes the column list opened in the CREATE TABLE text. Without it, the statement is a
        ' syntax error and, under Resume Next, [Users] is simply not created.
        StrTable = StrTable & ")"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' ACC_D_E joins each ACC_D row to every ACC_E row with the same Number, and drops ACC_D
        ' rows with no match. ACC_E columns whose names clash with ACC_D get an E_ prefix
        ' (E_Number, E_Money, E_Code and so on), because a view cannot expose two columns of one
        ' name; the others keep their names. The last column, Amount, is Maden + Daen from ACC_D,
        ' so Maden 50 with Daen NULL gives NULL, not 50. The list must have as many names as the
        ' SELECT has expressions.
        StrTable = "CREATE VIEW ACC_D_E ([Number], [Date], [NumB], [NumRec], [NumInv], [Code], [NoInv], [NoInvE], [Maden], [Daen], [Betwen], [Money], [RMoney], [SolM], [NumCodeD], [CodeD], [NameD], [Note], [Abeer], [SP], [Audit], [Send], [SSend], [SSendE], [UserName], [LastDate], [E_Number], [Num], [E_Money], [E_RMoney], [E_SolM], [NumCode], [E_Code], [Name], [E_Maden], [E_Daen], [E_Note], [E_Abeer], [SNumInv], [E_NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [E_Date], [Amount]) " & _
                    "AS " & _
                    "SELECT ACC_D.Number, ACC_D.Date, ACC_D.NumB, ACC_D.NumRec, ACC_D.NumInv, ACC_D.Code, ACC_D.NoInv, ACC_D.NoInvE, ACC_D.Maden, ACC_D.Daen, ACC_D.Betwen, ACC_D.Money, ACC_D.RMoney, ACC_D.SolM, ACC_D.NumCodeD, ACC_D.CodeD, ACC_D.NameD, ACC_D.Note, ACC_D.Abeer, ACC_D.SP, ACC_D.Audit, ACC_D.Send, ACC_D.SSend, ACC_D.SSendE, ACC_D.UserName, ACC_D.LastDate, ACC_E.Number, ACC_E.Num, ACC_E.Money, ACC_E.RMoney, ACC_E.SolM, ACC_E.NumCode, ACC_E.Code, ACC_E.Name, ACC_E.Maden, ACC_E.Daen, ACC_E.Note, ACC_E.Abeer, ACC_E.SNumInv, ACC_E.NumInv, ACC_E.SNumDoc, ACC_E.NumDoc, ACC_E.Type, ACC_E.NCustomer, ACC_E.CCode, ACC_E.Customer, ACC_E.Date, (ACC_D.Maden + ACC_D.Daen) " & _
                    "FROM ACC_D INNER JOIN ACC_E ON ACC_D.Number = ACC_E.Number"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Stock_0 gives one row per Stock_A item, and per distinct ACC_Y.SolM for its Money. It
        ' sums each of the FNum, NumIn, NumOut and NumNow columns, their U-prefixed forms, Rased1,
        ' Rased2 and SolRet from Stock_B, with an S prefix: NumIn1 values 3 and 4 give SNumIn1 =
        ' 7. The inner join leaves out items with no Stock_B row. Its Stock column carries
        ' Stock_A.FileName. If two ACC_Y rows share a Money and a SolM, each Stock_B row joins
        ' twice and every sum doubles.
        StrTable = "CREATE VIEW Stock_0 ([Number], [Code], [NameA], [NameE], [NoPec], [NoPecE], [Gather], [Stock], [GNum], [GCode], [Group], [Quality], [Mensure], [Source], [Place], [Maker], [Color], [Origin], [Style], [Type1], [Type2], [Serial1], [Serial2], [NumType], [DefType], [NumLow], [NumHigh], [SFNum1], [SFNum2], [SNumIn1], [SNumIn2], [SNumOut1], [SNumOut2], [SNumNow1], [SNumNow2], [SUFNum1], [SUFNum2], [SUNumIn1], [SUNumIn2], [SUNumOut1], [SUNumOut2], [SUNumNow1], [SUNumNow2], [NH], [VAT], [Gift], [NumG], [CodeG], [TypeG1], [NumT], [TypeG2], [Money], [RMoney], [NoTK], [NoTKE], [Pur01], [Pur02], [Pur03], [Pur04], [Pur05], [Pur06], [Pur11], [Pur12], [Pur13], [Pur14], [Pur15], [Pur16], [PurF11], [PurF12], [PurF21], [PurF22], [Sale01], [Sale02], [Sale03], [Sale04], [Sale05], [Sale06], [Sale11], [Sale12], [Sale13], [Sale14], [Sale15], [Sale16], [LSale1], [OSale1], [WSale1], [ASale1], [LSale2], [OSale2], [WSale2], [ASale2], [SRased1], [SRased2], [SSolRet], [Note], [SP], [Select], [UserName], [LastDate], [SolM]) " & _
                    "AS SELECT Stock_A.Number, Stock_A.Code, Stock_A.NameA, Stock_A.NameE, Stock_A.NoPec, Stock_A.NoPecE, Stock_A.Gather, Stock_A.FileName, Stock_A.GNum, Stock_A.GCode, Stock_A.[Group], Stock_A.Quality, Stock_A.Mensure, Stock_A.Source, Stock_A.Place, Stock_A.Maker, Stock_A.Color, Stock_A.Origin, Stock_A.Style, Stock_A.Type1, Stock_A.Type2, Stock_A.Serial1, Stock_A.Serial2, Stock_A.NumType, Stock_A.DefType, Stock_A.NumLow, Stock_A.NumHigh, Sum(Stock_B.FNum1), Sum(Stock_B.FNum2), Sum(Stock_B.NumIn1), Sum(Stock_B.NumIn2), Sum(Stock_B.NumOut1), Sum(Stock_B.NumOut2), Sum(Stock_B.NumNow1), Sum(Stock_B.NumNow2), Sum(Stock_B.UFNum1), Sum(Stock_B.UFNum2), Sum(Stock_B.UNumIn1), Sum(Stock_B.UNumIn2), Sum(Stock_B.UNumOut1), Sum(Stock_B.UNumOut2), Sum(Stock_B.UNumNow1), Sum(Stock_B.UNumNow2), Stock_A.NH, Stock_A.VAT, Stock_A.Gift, Stock_A.NumG, Stock_A.CodeG, Stock_A.TypeG1, Stock_A.NumT, Stock_A.TypeG2, Stock_A.Money, Stock_A.RMoney, Stock_A.NoTK, Stock_A.NoTKE, Stock_A.Pur01, Stock_A.Pur02, Stock_A.Pur03, Stock_A.Pur04, Stock_A.Pur05, Stock_A.Pur06, Stock_A.Pur11, Stock_A.Pur12, Stock_A.Pur13, Stock_A.Pur14, Stock_A.Pur15, Stock_A.Pur16, Stock_A.PurF11, Stock_A.PurF12, Stock_A.PurF21, Stock_A.PurF22, Stock_A.Sale01, Stock_A.Sale02, Stock_A.Sale03, Stock_A.Sale04, Stock_A.Sale05, Stock_A.Sale06, Stock_A.Sale11, Stock_A.Sale12, Stock_A.Sale13, Stock_A.Sale14, Stock_A.Sale15, Stock_A.Sale16, Stock_A.LSale1, Stock_A.OSale1, Stock_A.WSale1, Stock_A.ASale1, Stock_A.LSale2, Stock_A.OSale2, Stock_A.WSale2, Stock_A.ASale2, Sum(Stock_B.Rased1), Sum(Stock_B.Rased2), Sum(Stock_B.SolRet), Stock_A.Note, Stock_A.SP, Stock_A.[Select], Stock_A.UserName, Stock_A.LastDate, ACC_Y.SolM FROM ACC_Y INNER JOIN (Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number) ON ACC_Y.Money = Stock_A.Money GROUP BY Stock_A.Number, Stock_A.Code, Stock_A.NameA, Stock_A.NameE, Stock_A.NoPec, Stock_A.NoPecE, Stock_A.Gather, Stock_A.FileName, Stock_A.GNum, Stock_A.GCode, Stock_A.[Group], Stock_A.Quality, Stock_A.Mensure, Stock_A.Source, Stock_A.Place, Stock_A.Maker, Stock_A.Color, Stock_A.Origin, Stock_A.Style, Stock_A.Type1, Stock_A.Type2, Stock_A.Serial1, Stock_A.Serial2, Stock_A.NumType, Stock_A.DefType, Stock_A.NumLow, Stock_A.NumHigh, Stock_A.NH, Stock_A.VAT, Stock_A.Gift, Stock_A.NumG, Stock_A.CodeG, Stock_A.TypeG1, Stock_A.NumT, Stock_A.TypeG2, Stock_A.Money, Stock_A.RMoney, Stock_A.NoTK, Stock_A.NoTKE, Stock_A.Pur01, Stock_A.Pur02, Stock_A.Pur03, Stock_A.Pur04, Stock_A.Pur05, Stock_A.Pur06, Stock_A.Pur11, Stock_A.Pur12, Stock_A.Pur13, Stock_A.Pur14, Stock_A.Pur15, Stock_A.Pur16, Stock_A.PurF11, Stock_A.PurF12, Stock_A.PurF21, Stock_A.PurF22, Stock_A.Sale01, Stock_A.Sale02, Stock_A.Sale03, Stock_A.Sale04, Stock_A.Sale05, Stock_A.Sale06, Stock_A.Sale11, Stock_A.Sale12, Stock_A.Sale13, Stock_A.Sale14, Stock_A.Sale15, Stock_A.Sale16, Stock_A.LSale1, Stock_A.OSale1, Stock_A.WSale1, Stock_A.ASale1, Stock_A.LSale2, Stock_A.OSale2, Stock_A.WSale2, Stock_A.ASale2, Stock_A.Note, Stock_A.SP, Stock_A.[Select], Stock_A.UserName, Stock_A.LastDate, ACC_Y.SolM"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Stock_1 differs from Stock_0 only in taking Stock from Stock_B and adding it to the
        ' GROUP BY, so an item yields one row per distinct Stock_B.Stock. Rows (Stock X, NumIn1 3)
        ' and (Stock Y, NumIn1 4) therefore give two rows, with SNumIn1 3 and 4, instead of one
        ' row with 7. Any column change must be made in the column list, the SELECT and the GROUP
        ' BY together, or the CREATE fails.
        StrTable = "CREATE VIEW Stock_1 ([Number], [Code], [NameA], [NameE], [NoPec], [NoPecE], [Gather], [Stock], [GNum], [GCode], [Group], [Quality], [Mensure], [Source], [Place], [Maker], [Color], [Origin], [Style], [Type1], [Type2], [Serial1], [Serial2], [NumType], [DefType], [NumLow], [NumHigh], [SFNum1], [SFNum2], [SNumIn1], [SNumIn2], [SNumOut1], [SNumOut2], [SNumNow1], [SNumNow2], [SUFNum1], [SUFNum2], [SUNumIn1], [SUNumIn2], [SUNumOut1], [SUNumOut2], [SUNumNow1], [SUNumNow2], [NH], [VAT], [Gift], [NumG], [CodeG], [TypeG1], [NumT], [TypeG2], [Money], [RMoney], [NoTK], [NoTKE], [Pur01], [Pur02], [Pur03], [Pur04], [Pur05], [Pur06], [Pur11], [Pur12], [Pur13], [Pur14], [Pur15], [Pur16], [PurF11], [PurF12], [PurF21], [PurF22], [Sale01], [Sale02], [Sale03], [Sale04], [Sale05], [Sale06], [Sale11], [Sale12], [Sale13], [Sale14], [Sale15], [Sale16], [LSale1], [OSale1], [WSale1], [ASale1], [LSale2], [OSale2], [WSale2], [ASale2], [SRased1], [SRased2], [SSolRet], [Note], [SP], [Select], [UserName], [LastDate], [SolM]) " & _
                    "AS SELECT Stock_A.Number, Stock_A.Code, Stock_A.NameA, Stock_A.NameE, Stock_A.NoPec, Stock_A.NoPecE, Stock_A.Gather, Stock_B.Stock, Stock_A.GNum, Stock_A.GCode, Stock_A.[Group], Stock_A.Quality, Stock_A.Mensure, Stock_A.Source, Stock_A.Place, Stock_A.Maker, Stock_A.Color, Stock_A.Origin, Stock_A.Style, Stock_A.Type1, Stock_A.Type2, Stock_A.Serial1, Stock_A.Serial2, Stock_A.NumType, Stock_A.DefType, Stock_A.NumLow, Stock_A.NumHigh, Sum(Stock_B.FNum1), Sum(Stock_B.FNum2), Sum(Stock_B.NumIn1), Sum(Stock_B.NumIn2), Sum(Stock_B.NumOut1), Sum(Stock_B.NumOut2), Sum(Stock_B.NumNow1), Sum(Stock_B.NumNow2), Sum(Stock_B.UFNum1), Sum(Stock_B.UFNum2), Sum(Stock_B.UNumIn1), Sum(Stock_B.UNumIn2), Sum(Stock_B.UNumOut1), Sum(Stock_B.UNumOut2), Sum(Stock_B.UNumNow1), Sum(Stock_B.UNumNow2), Stock_A.NH, Stock_A.VAT, Stock_A.Gift, Stock_A.NumG, Stock_A.CodeG, Stock_A.TypeG1, Stock_A.NumT, Stock_A.TypeG2, Stock_A.Money, Stock_A.RMoney, Stock_A.NoTK, Stock_A.NoTKE, Stock_A.Pur01, Stock_A.Pur02, Stock_A.Pur03, Stock_A.Pur04, Stock_A.Pur05, Stock_A.Pur06, Stock_A.Pur11, Stock_A.Pur12, Stock_A.Pur13, Stock_A.Pur14, Stock_A.Pur15, Stock_A.Pur16, Stock_A.PurF11, Stock_A.PurF12, Stock_A.PurF21, Stock_A.PurF22, Stock_A.Sale01, Stock_A.Sale02, Stock_A.Sale03, Stock_A.Sale04, Stock_A.Sale05, Stock_A.Sale06, Stock_A.Sale11, Stock_A.Sale12, Stock_A.Sale13, Stock_A.Sale14, Stock_A.Sale15, Stock_A.Sale16, Stock_A.LSale1, Stock_A.OSale1, Stock_A.WSale1, Stock_A.ASale1, Stock_A.LSale2, Stock_A.OSale2, Stock_A.WSale2, Stock_A.ASale2, Sum(Stock_B.Rased1), Sum(Stock_B.Rased2), Sum(Stock_B.SolRet), Stock_A.Note, Stock_A.SP, Stock_A.[Select], Stock_A.UserName, Stock_A.LastDate, ACC_Y.SolM FROM ACC_Y INNER JOIN (Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number) ON ACC_Y.Money = Stock_A.Money GROUP BY Stock_A.Number, Stock_A.Code, Stock_A.NameA, Stock_A.NameE, Stock_A.NoPec, Stock_A.NoPecE, Stock_A.Gather, Stock_B.Stock, Stock_A.GNum, Stock_A.GCode, Stock_A.[Group], Stock_A.Quality, Stock_A.Mensure, Stock_A.Source, Stock_A.Place, Stock_A.Maker, Stock_A.Color, Stock_A.Origin, Stock_A.Style, Stock_A.Type1, Stock_A.Type2, Stock_A.Serial1, Stock_A.Serial2, Stock_A.NumType, Stock_A.DefType, Stock_A.NumLow, Stock_A.NumHigh, Stock_A.NH, Stock_A.VAT, Stock_A.Gift, Stock_A.NumG, Stock_A.CodeG, Stock_A.TypeG1, Stock_A.NumT, Stock_A.TypeG2, Stock_A.Money, Stock_A.RMoney, Stock_A.NoTK, Stock_A.NoTKE, Stock_A.Pur01, Stock_A.Pur02, Stock_A.Pur03, Stock_A.Pur04, Stock_A.Pur05, Stock_A.Pur06, Stock_A.Pur11, Stock_A.Pur12, Stock_A.Pur13, Stock_A.Pur14, Stock_A.Pur15, Stock_A.Pur16, Stock_A.PurF11, Stock_A.PurF12, Stock_A.PurF21, Stock_A.PurF22, Stock_A.Sale01, Stock_A.Sale02, Stock_A.Sale03, Stock_A.Sale04, Stock_A.Sale05, Stock_A.Sale06, Stock_A.Sale11, Stock_A.Sale12, Stock_A.Sale13, Stock_A.Sale14, Stock_A.Sale15, Stock_A.Sale16, Stock_A.LSale1, Stock_A.OSale1, Stock_A.WSale1, Stock_A.ASale1, Stock_A.LSale2, Stock_A.OSale2, Stock_A.WSale2, Stock_A.ASale2, Stock_A.Note, Stock_A.SP, Stock_A.[Select], Stock_A.UserName, Stock_A.LastDate, ACC_Y.SolM"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
        ' Stock_2 goes a step beyond Stock_1: it also takes Mensure and Color from Stock_B and
        ' adds them to the GROUP BY. Its sums therefore split by each distinct Stock, Mensure and
        ' Color combination among an item's Stock_B rows, and Stock_A's own Mensure and Color are
        ' not shown.
        StrTable = "CREATE VIEW Stock_2 ([Number], [Code], [NameA], [NameE], [NoPec], [NoPecE], [Gather], [Stock], [GNum], [GCode], [Group], [Quality], [Mensure], [Source], [Place], [Maker], [Color], [Origin], [Style], [Type1], [Type2], [Serial1], [Serial2], [NumType], [DefType], [NumLow], [NumHigh], [SFNum1], [SFNum2], [SNumIn1], [SNumIn2], [SNumOut1], [SNumOut2], [SNumNow1], [SNumNow2], [SUFNum1], [SUFNum2], [SUNumIn1], [SUNumIn2], [SUNumOut1], [SUNumOut2], [SUNumNow1], [SUNumNow2], [NH], [VAT], [Gift], [NumG], [CodeG], [TypeG1], [NumT], [TypeG2], [Money], [RMoney], [NoTK], [NoTKE], [Pur01], [Pur02], [Pur03], [Pur04], [Pur05], [Pur06], [Pur11], [Pur12], [Pur13], [Pur14], [Pur15], [Pur16], [PurF11], [PurF12], [PurF21], [PurF22], [Sale01], [Sale02], [Sale03], [Sale04], [Sale05], [Sale06], [Sale11], [Sale12], [Sale13], [Sale14], [Sale15], [Sale16], [LSale1], [OSale1], [WSale1], [ASale1], [LSale2], [OSale2], [WSale2], [ASale2], [SRased1], [SRased2], [SSolRet], [Note], [SP], [Select], [UserName], [LastDate], [SolM]) " & _
                   "AS SELECT Stock_A.Number, Stock_A.Code, Stock_A.NameA, Stock_A.NameE, Stock_A.NoPec, Stock_A.NoPecE, Stock_A.Gather, Stock_B.Stock, Stock_A.GNum, Stock_A.GCode, Stock_A.[Group], Stock_A.Quality, Stock_B.Mensure, Stock_A.Source, Stock_A.Place, Stock_A.Maker, Stock_B.Color, Stock_A.Origin, Stock_A.Style, Stock_A.Type1, Stock_A.Type2, Stock_A.Serial1, Stock_A.Serial2, Stock_A.NumType, Stock_A.DefType, Stock_A.NumLow, Stock_A.NumHigh, Sum(Stock_B.FNum1), Sum(Stock_B.FNum2), Sum(Stock_B.NumIn1), Sum(Stock_B.NumIn2), Sum(Stock_B.NumOut1), Sum(Stock_B.NumOut2), Sum(Stock_B.NumNow1), Sum(Stock_B.NumNow2), Sum(Stock_B.UFNum1), Sum(Stock_B.UFNum2), Sum(Stock_B.UNumIn1), Sum(Stock_B.UNumIn2), Sum(Stock_B.UNumOut1), Sum(Stock_B.UNumOut2), Sum(Stock_B.UNumNow1), Sum(Stock_B.UNumNow2), Stock_A.NH, Stock_A.VAT, Stock_A.Gift, Stock_A.NumG, Stock_A.CodeG, Stock_A.TypeG1, Stock_A.NumT, Stock_A.TypeG2, Stock_A.Money, Stock_A.RMoney, Stock_A.NoTK, Stock_A.NoTKE, Stock_A.Pur01, Stock_A.Pur02, Stock_A.Pur03, Stock_A.Pur04, Stock_A.Pur05, Stock_A.Pur06, Stock_A.Pur11, Stock_A.Pur12, Stock_A.Pur13, Stock_A.Pur14, Stock_A.Pur15, Stock_A.Pur16, Stock_A.PurF11, Stock_A.PurF12, Stock_A.PurF21, Stock_A.PurF22, Stock_A.Sale01, Stock_A.Sale02, Stock_A.Sale03, Stock_A.Sale04, Stock_A.Sale05, Stock_A.Sale06, Stock_A.Sale11, Stock_A.Sale12, Stock_A.Sale13, Stock_A.Sale14, Stock_A.Sale15, Stock_A.Sale16, Stock_A.LSale1, Stock_A.OSale1, Stock_A.WSale1, Stock_A.ASale1, Stock_A.LSale2, Stock_A.OSale2, Stock_A.WSale2, Stock_A.ASale2, Sum(Stock_B.Rased1), Sum(Stock_B.Rased2), Sum(Stock_B.SolRet), Stock_A.Note, Stock_A.SP, Stock_A.[Select], Stock_A.UserName, Stock_A.LastDate, ACC_Y.SolM FROM ACC_Y INNER JOIN (Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number) ON ACC_Y.Money = Stock_A.Money GROUP BY Stock_A.Number, Stock_A.Code, Stock_A.NameA, Stock_A.NameE, Stock_A.NoPec, Stock_A.NoPecE, Stock_A.Gather, Stock_B.Stock, Stock_A.GNum, Stock_A.GCode, Stock_A.[Group], Stock_A.Quality, Stock_B.Mensure, Stock_A.Source, Stock_A.Place, Stock_A.Maker, Stock_B.Color, Stock_A.Origin, Stock_A.Style, Stock_A.Type1, Stock_A.Type2, Stock_A.Serial1, Stock_A.Serial2, Stock_A.NumType, Stock_A.DefType, Stock_A.NumLow, Stock_A.NumHigh, Stock_A.NH, Stock_A.VAT, Stock_A.Gift, Stock_A.NumG, Stock_A.CodeG, Stock_A.TypeG1, Stock_A.NumT, Stock_A.TypeG2, Stock_A.Money, Stock_A.RMoney, Stock_A.NoTK, Stock_A.NoTKE, Stock_A.Pur01, Stock_A.Pur02, Stock_A.Pur03, Stock_A.Pur04, Stock_A.Pur05, Stock_A.Pur06, Stock_A.Pur11, Stock_A.Pur12, Stock_A.Pur13, Stock_A.Pur14, Stock_A.Pur15, Stock_A.Pur16, Stock_A.PurF11, Stock_A.PurF12, Stock_A.PurF21, Stock_A.PurF22, Stock_A.Sale01, Stock_A.Sale02, Stock_A.Sale03, Stock_A.Sale04, Stock_A.Sale05, Stock_A.Sale06, Stock_A.Sale11, Stock_A.Sale12, Stock_A.Sale13, Stock_A.Sale14, Stock_A.Sale15, Stock_A.Sale16, Stock_A.LSale1, Stock_A.OSale1, Stock_A.WSale1, Stock_A.ASale1, Stock_A.LSale2, Stock_A.OSale2, Stock_A.WSale2, Stock_A.ASale2, Stock_A.Note, Stock_A.SP, Stock_A.[Select], Stock_A.UserName, Stock_A.LastDate, ACC_Y.SolM"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' Stock_F_G returns one row per Stock_G line together with its Stock_F header, and adds a
        ' G_ prefix to line columns whose names clash. NNoInv is -1 when NoInv is one of the three
        ' values in the first IN list, or is 'تصحيح' with a negative Qty; otherwise it is 1.
        ' GG_Total is Stock_G.Total times that sign. G_VAT is Stock_G.VAT, except for CodeInv 6 or
        ' 7, and also NULL, which gives an unknown comparison; those cases yield 0.
        StrTable = "CREATE VIEW Stock_F_G ([Number], [Date], [NumB], [NumInv], [NumOrder], [NumRec], [CodeInv], [NoInv], [NoInvE], [Total], [SolNet], [SolH], [SolOther], [SolD], [SolPay], [SolRet], [Discount], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [NCustomer], [CCode], [Customer], [TSale], [TSaleE], [TPay], [TPayE], [PayTime], [Note], [SalesMan], [SP], [Audit], [Send], [SSend], [SSendE], [Pay], [PayE], [Payment], [CPay], [FPay], [UserName], [LastDate], [G_Number], [Num], [Stock], [Group], [G_NumCode], [G_Code], [G_Name], [Serial], [BarCode], [G_Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [G_Discount], [VAT], [Qty], [UPrice], [G_Total], [TVAT], [G_SolRet], [Gather], [NNoInv], [QtyIn], [QtyOut], [G_VAT], [GG_Total]) " & _
                   "AS " & _
                   "Select Stock_F.Number, Stock_F.Date, Stock_F.NumB, Stock_F.NumInv, Stock_F.NumOrder, Stock_F.NumRec, Stock_F.CodeInv, Stock_F.NoInv, Stock_F.NoInvE, Stock_F.Total, Stock_F.SolNet, Stock_F.SolH, Stock_F.SolOther, Stock_F.SolD, Stock_F.SolPay, Stock_F.SolRet, Stock_F.Discount, Stock_F.Money, Stock_F.RMoney, Stock_F.SolM, Stock_F.NumCode, Stock_F.Code, Stock_F.Name, Stock_F.NCustomer, Stock_F.CCode, Stock_F.Customer, Stock_F.TSale, Stock_F.TSaleE, Stock_F.TPay, Stock_F.TPayE, Stock_F.PayTime, Stock_F.Note, Stock_F.SalesMan, Stock_F.SP, Stock_F.Audit, Stock_F.Send, Stock_F.SSend, Stock_F.SSendE, Stock_F.Pay, Stock_F.PayE, Stock_F.Payment, Stock_F.CPay, Stock_F.FPay, Stock_F.UserName, Stock_F.LastDate, Stock_G.Number, Stock_G.Num, Stock_G.Stock, Stock_G.[Group], Stock_G.NumCode, Stock_G.Code, Stock_G.Name, Stock_G.Serial, Stock_G.BarCode, Stock_G.Note, Stock_G.Mensure, Stock_G.Color, Stock_G.Date1, Stock_G.Date2, Stock_G.Type, Stock_G.TypeE, Stock_G.Discount, Stock_G.VAT, Stock_G.Qty, Stock_G.UPrice, Stock_G.Total, Stock_G.TVAT, Stock_G.SolRet, Stock_G.Gather, CASE WHEN Stock_F.NoInv IN ('مر.مشتريات','مر.مبيعات','مر.مبيعات نقدية') Or (Stock_F.NoInv = 'تصحيح' AND Stock_G.Qty < 0) THEN -1 ELSE 1 END, CASE WHEN (Stock_F.NoInv IN ('مشتريات','إدخال','إدخال أمانات','أول المدة','مر.مشتريات') And (Stock_F.CodeInv <> 6 And Stock_F.CodeInv <> 7 And Stock_G.TypeE = '')) Or (Stock_F.NoInv IN ('مبيعات','إخراج','إخراج أمانات','مبيعات نقدية','نقاط البيع','مر.مبيعات','مر.مبيعات نقدية') And (Stock_F.CodeInv <> 6 And Stock_F.CodeInv <> 7 And Stock_G.TypeE = 'X' And Stock_G.Gather = 'True')) Or (Stock_F.NoInv IN ('تجميع','تفكيك') And (Stock_G.VAT = 1 And Stock_G.TypeE = '')) Or (Stock_F.NoInv IN ('تجميع','تفكيك') And (Stock_G.VAT = 0 And Stock_G.TypeE = 'X' And Stock_G.Gather = 'True')) Or ((Stock_F.NoInv = 'تصحيح') Or (Stock_F.NoInv = 'مناقلة' And Stock_G.TypeE = 'X')) THEN Stock_G.Qty * CASE WHEN Stock_F.NoInv IN ('مر.مشتريات','مر.مبيعات','مر.مبيعات نقدية') Or (Stock_F.NoInv = 'تصحيح' AND Stock_G.Qty < 0) THEN -1 ELSE 1 END * CASE WHEN Stock_F.NoInv = 'تصحيح' AND Stock_G.Qty < 0 THEN Stock_G.TVAT ELSE 1 END ELSE 0 END, CASE WHEN (Stock_F.NoInv IN ('مبيعات','إخراج','إخراج أمانات','مبيعات نقدية','نقاط البيع','مر.مبيعات','مر.مبيعات نقدية') And (Stock_F.CodeInv <> 6 And Stock_F.CodeInv <> 7 And Stock_G.TypeE = '')) Or (Stock_F.NoInv IN ('مبيعات','إخراج','إخراج أمانات','مبيعات نقدية','نقاط البيع','مر.مبيعات','مر.مبيعات نقدية') And (Stock_F.CodeInv <> 6 And Stock_F.CodeInv <> 7 And Stock_G.TypeE = 'X' And Stock_G.Gather = 'False')) Or (Stock_F.NoInv IN ('تجميع','تفكيك') And (Stock_G.VAT = 0 And Stock_G.TypeE = '')) Or (Stock_F.NoInv IN ('تجميع','تفكيك') And (Stock_G.VAT = 0 And Stock_G.TypeE = 'X' And Stock_G.Gather = 'False')) Or ((Stock_F.NoInv = 'تصحيح') Or (Stock_F.NoInv = 'مناقلة' And Stock_G.TypeE = '')) THEN Stock_G.Qty * CASE WHEN Stock_F.NoInv IN ('مر.مشتريات','مر.مبيعات','مر.مبيعات نقدية') Or (Stock_F.NoInv = 'تصحيح' AND Stock_G.Qty < 0) THEN -1 ELSE 1 END * CASE WHEN Stock_F.NoInv = 'تصحيح' AND Stock_G.Qty > 0 THEN Stock_G.TVAT ELSE 1 END ELSE 0 END, CASE WHEN Stock_F.CodeInv <> 6 And Stock_F.CodeInv <> 7 THEN Stock_G.VAT ELSE 0 END, Stock_G.Total * CASE WHEN Stock_F.NoInv IN ('مر.مشتريات','مر.مبيعات','مر.مبيعات نقدية') Or (Stock_F.NoInv = 'تصحيح' AND Stock_G.Qty < 0) THEN -1 ELSE 1 END FROM Stock_F INNER JOIN Stock_G ON Stock_F.Number = Stock_G.Number"
        ' In the view just defined, QtyIn and QtyOut are Qty times the NNoInv sign when the line
        ' passes that column's condition, and 0 otherwise. For 'تصحيح' both conditions hold, and
        ' TVAT scales QtyIn when Qty is negative and QtyOut when it is positive. With Qty -3 and
        ' TVAT 2, QtyIn = -3 × -1 × 2 = 6 and QtyOut = -3 × -1 × 1 = 3; Qty 4 gives QtyIn 4 and
        ' QtyOut 8. For 'مناقلة', TypeE 'X' feeds QtyIn and TypeE '' feeds QtyOut.
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()

        ' Stock_L_M pairs each Stock_L header with its Stock_M lines on Number, and adds an M_
        ' prefix to Stock_M columns whose names clash. A header with no lines is not returned.
        ' Unlike Stock_F_G, it computes nothing; every column is copied as stored. The trailing
        ' semicolon is accepted by SQL Server.
        StrTable = "CREATE VIEW Stock_L_M ([Number], [Date], [NumB], [NumInv], [NumRec], [NoInv], [NoInvE], [Total], [SolNet], [SolH], [SolD], [Discount], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [NCustomer], [CCode], [Customer], [Note], [SalesMan], [Audit], [SP], [Send], [SSend], [SSendE], [UserName], [LastDate], [M_Number], [Num], [M_Name], [Qty], [UPrice], [M_Total], [M_Note]) " & _
                   "AS SELECT Stock_L.Number, Stock_L.Date, Stock_L.NumB, Stock_L.NumInv, Stock_L.NumRec, Stock_L.NoInv, Stock_L.NoInvE, Stock_L.Total, Stock_L.SolNet, Stock_L.SolH, Stock_L.SolD, Stock_L.Discount, Stock_L.Money, Stock_L.RMoney, Stock_L.SolM, Stock_L.NumCode, Stock_L.Code, Stock_L.Name, Stock_L.NCustomer, Stock_L.CCode, Stock_L.Customer, Stock_L.Note, Stock_L.SalesMan, Stock_L.Audit, Stock_L.SP, Stock_L.Send, Stock_L.SSend, Stock_L.SSendE, Stock_L.UserName, Stock_L.LastDate, Stock_M.Number, Stock_M.Num, Stock_M.Name, Stock_M.Qty, Stock_M.UPrice, Stock_M.Total, Stock_M.Note FROM Stock_L INNER JOIN Stock_M ON Stock_L.Number = Stock_M.Number;"
        GSQLCmd = New SqlClient.SqlCommand(StrTable, GSQLConnection)
        GSQLCmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Creates one scratch table named TableName on dbTemp in the layout chosen by A, from 1 to 6.
    ''' The name goes inside brackets, so it may contain spaces. Unlike the tables in
    ''' Create_Tables_Data, these layouts have no identity or primary key: Number is a plain
    ''' nullable int that gets only what the caller inserts, duplicates included. The statement text
    ''' stays in the shared gStr after the call.
    ''' </summary>
    Public Sub Create_Tables(ByVal TableName As String, ByVal A As Byte)
        ' A failed Execute, for example because TableName already exists on dbTemp, is skipped and
        ' the Sub returns normally. An existing table of that name keeps its old columns and rows,
        ' and the caller cannot tell from this call whether a table was created.
        On Error Resume Next
        ' A is a Byte, so 0 and 7 to 255 match no Case and the Select ends without running
        ' anything.
        Select Case A
            Case 1
                ' Layout 1 holds header fields (NumInv, NoInv, Money, CodeA, Customer) alongside
                ' per-item fields (CodeI, NameI, Qty split into QtyIn and QtyOut, UPrice, Total,
                ' Rased1, Rased2). It shares the QtyIn and QtyOut names with the Stock_F_G view.
                ' Date, Date1 and Date2 are smalldatetime, which stores no seconds and has a
                ' narrower range than datetime.
                gStr = "CREATE TABLE [" & TableName & "] " & _
                        "([Number] int NULL, " & _
                        "[NumInv] int NULL, " & _
                        "[RecInv] nvarchar (15) NULL, " & _
                        "[CodeInv] tinyint NULL, " & _
                        "[NoInv] nvarchar (30) NULL, " & _
                        "[Date] smalldatetime NULL, " & _
                        "[Money] nvarchar (25) NULL, " & _
                        "[RMoney] nvarchar (10) NULL, " & _
                        "[SolM] float NULL, " & _
                        "[CodeA] nvarchar (9) NULL, " & _
                        "[NameA] nvarchar (50) NULL, " & _
                        "[CCode] nvarchar (9) NULL, " & _
                        "[Customer] nvarchar (50) NULL, " & _
                        "[NoteA] nvarchar (255) NULL, " & _
                        "[Stock] nvarchar (50) NULL, " & _
                        "[Group] nvarchar (50) NULL, " & _
                        "[NumCodeI] int NULL, " & _
                        "[CodeI] nvarchar (20) NULL, " & _
                        "[NameI] nvarchar (50) NULL, " & _
                        "[Type] nvarchar (10) NULL, " & _
                        "[Serial] nvarchar (30) NULL, " & _
                        "[Note] nvarchar (50) NULL, " & _
                        "[Mensure] nvarchar (50) NULL, " & _
                        "[Color] nvarchar (50) NULL, " & _
                        "[Discount] float NULL, " & _
                        "[VAT] float NULL, " & _
                        "[QtyIn] float NULL, " & _
                        "[QtyOut] float NULL, " & _
                        "[UPrice] float NULL, " & _
                        "[Total] float NULL, " & _
                        "[SolRet] float NULL, " & _
                        "[SSend] nvarchar (8) NULL, " & _
                        "[Date1] smalldatetime NULL, " & _
                        "[Date2] smalldatetime NULL, " & _
                        "[Rased1] float NULL, " & _
                        "[Rased2] float NULL)"
                ' Runs the finished gStr once on dbTemp; this line is reached only when A is 1.
                dbTemp.Execute(gStr)
            Case 2
                ' Layout 2 combines Maden, Daen, Rased and SRased with item fields (Qty, UPrice,
                ' Total) and document fields (SNumInv, SNumDoc, NumDoc). Detail, IsView and
                ' IsInvoice are bit NOT NULL with no default, so each inserted row must set all
                ' three. Date is smalldatetime, but Date1, Date2 and TDate are nvarchar(10) and
                ' compare as text. CodeI (50) and NameI (75) are wider here than in layout 1.
                gStr = "CREATE TABLE [" & TableName & "] " & _
                        "([Number] int NULL, " & _
                        "[NumRec] int NULL, " & _
                        "[NumInv] int NULL, " & _
                        "[RecInv] nvarchar (15) NULL, " & _
                        "[NoInv] nvarchar (30) NULL, " & _
                        "[Code] tinyint NULL, " & _
                        "[Date] smalldatetime NULL, " & _
                        "[Maden] float NULL, " & _
                        "[Daen] float NULL, " & _
                        "[Rased] float NULL, " & _
                        "[SRased] nvarchar (6) NULL, " & _
                        "[Money] nvarchar (25) NULL, " & _
                        "[RMoney] nvarchar (10) NULL, " & _
                        "[SolM] float NULL, " & _
                        "[NumCodeA] int NULL, " & _
                        "[CodeA] nvarchar (9) NULL, " & _
                        "[NameA] nvarchar (50) NULL, " & _
                        "[NoteA] nvarchar (255) NULL, " & _
                        "[NCustomer] int NULL, " & _
                        "[CCode] nvarchar (9) NULL, " & _
                        "[Customer] nvarchar (50) NULL, " & _
                        "[Detail] bit Not NULL, " & _
                        "[Stock] nvarchar (50) NULL, " & _
                        "[Group] nvarchar (50) NULL, " & _
                        "[NumCodeI] int NULL, " & _
                        "[CodeI] nvarchar (50) NULL, " & _
                        "[NameI] nvarchar (75) NULL, " & _
                        "[Type] nvarchar (10) NULL, " & _
                        "[Serial] nvarchar (30) NULL, " & _
                        "[Note] nvarchar (80) NULL, " & _
                        "[Mensure] nvarchar (50) NULL, " & _
                        "[Color] nvarchar (50) NULL, " & _
                        "[Discount] float NULL, " & _
                        "[VAT] float NULL, " & _
                        "[Qty] float NULL, " & _
                        "[UPrice] float NULL, " & _
                        "[Total] float NULL, " & _
                        "[SSend] nvarchar (8) NULL, " & _
                        "[Date1] nvarchar (10) NULL, " & _
                        "[Date2] nvarchar (10) NULL, " & _
                        "[TDate] nvarchar (10) NULL, " & _
                        "[SType] tinyint NULL, " & _
                        "[SNumInv] nvarchar (25) NULL, " & _
                        "[SNumDoc] nvarchar (15) NULL, " & _
                        "[NumDoc] int NULL, " & _
                        "[IsView] bit Not NULL, " & _
                        "[IsInvoice] bit Not NULL)"
                dbTemp.Execute(gStr)
            Case 3
                ' Layouts 3 to 6 share Number, Code, Name, CodeR, NoName, Maden, Daen, RMaden,
                ' RDaen, Money, RMoney and SolM. NoName is bit NOT NULL in each, so every insert
                ' must supply it. Layout 3 is that shared set alone.
                gStr = "CREATE TABLE [" & TableName & "] " & _
                        "([Number] int NULL, " & _
                        "[Code] nvarchar (9) NULL, " & _
                        "[Name] nvarchar (50) NULL, " & _
                        "[CodeR] nvarchar (9) NULL, " & _
                        "[NoName] bit NOT NULL, " & _
                        "[Maden] float NULL, " & _
                        "[Daen] float NULL, " & _
                        "[RMaden] float NULL, " & _
                        "[RDaen] float NULL, " & _
                        "[Money] nvarchar (25) NULL, " & _
                        "[RMoney] nvarchar (10) NULL, " & _
                        "[SolM] float NULL)"
                dbTemp.Execute(gStr)
            Case 4
                ' Layout 4 is layout 3 plus NameKh, an nvarchar(20) placed right after CodeR, so
                ' inserts that list no columns must put it in that position.
                gStr = "CREATE TABLE [" & TableName & "] " & _
                        "([Number] int NULL, " & _
                        "[Code] nvarchar (9) NULL, " & _
                        "[Name] nvarchar (50) NULL, " & _
                        "[CodeR] nvarchar (9) NULL, " & _
                        "[NameKh] nvarchar (20) NULL, " & _
                        "[NoName] bit NOT NULL, " & _
                        "[Maden] float NULL, " & _
                        "[Daen] float NULL, " & _
                        "[RMaden] float NULL, " & _
                        "[RDaen] float NULL, " & _
                        "[Money] nvarchar (25) NULL, " & _
                        "[RMoney] nvarchar (10) NULL, " & _
                        "[SolM] float NULL)"
                dbTemp.Execute(gStr)
            Case 5
                ' Layout 5 adds twelve numbered groups after RDaen, from
                ' Maden1/Daen1/RMaden1/RDaen1 to Maden12/Daen12/RMaden12/RDaen12: 48 float columns
                ' ahead of Money, RMoney and SolM. A suffix n from 1 to 12 names all four columns
                ' of group n, so group 3 is Maden3, Daen3, RMaden3 and RDaen3.
                gStr = "CREATE TABLE [" & TableName & "] " & _
                        "([Number] int NULL, " & _
                        "[Code] nvarchar (9) NULL, " & _
                        "[Name] nvarchar (50) NULL, " & _
                        "[CodeR] nvarchar (9) NULL, " & _
                        "[NoName] bit NOT NULL, " & _
                        "[Maden] float NULL, " & _
                        "[Daen] float NULL, " & _
                        "[RMaden] float NULL, " & _
                        "[RDaen] float NULL, " & _
                        "[Maden1] float NULL, " & _
                        "[Daen1] float NULL, " & _
                        "[RMaden1] float NULL, " & _
                        "[RDaen1] float NULL, " & _
                        "[Maden2] float NULL, " & _
                        "[Daen2] float NULL, " & _
                        "[RMaden2] float NULL, " & _
                        "[RDaen2] float NULL, " & _
                        "[Maden3] float NULL, " & _
                        "[Daen3] float NULL, " & _
                        "[RMaden3] float NULL, " & _
                        "[RDaen3] float NULL, " & _
                        "[Maden4] float NULL, " & _
                        "[Daen4] float NULL, " & _
                        "[RMaden4] float NULL, " & _
                        "[RDaen4] float NULL, " & _
                        "[Maden5] float NULL, " & _
                        "[Daen5] float NULL, " & _
                        "[RMaden5] float NULL, " & _
                        "[RDaen5] float NULL, " & _
                        "[Maden6] float NULL, " & _
                        "[Daen6] float NULL, " & _
                        "[RMaden6] float NULL, " & _
                        "[RDaen6] float NULL, " & _
                        "[Maden7] float NULL, " & _
                        "[Daen7] float NULL, " & _
                        "[RMaden7] float NULL, " & _
                        "[RDaen7] float NULL, " & _
                        "[Maden8] float NULL, " & _
                        "[Daen8] float NULL, " & _
                        "[RMaden8] float NULL, " & _
                        "[RDaen8] float NULL, " & _
                        "[Maden9] float NULL, " & _
                        "[Daen9] float NULL, " & _
                        "[RMaden9] float NULL, " & _
                        "[RDaen9] float NULL, " & _
                        "[Maden10] float NULL, " & _
                        "[Daen10] float NULL, " & _
                        "[RMaden10] float NULL, " & _
                        "[RDaen10] float NULL, " & _
                        "[Maden11] float NULL, " & _
                        "[Daen11] float NULL, " & _
                        "[RMaden11] float NULL, " & _
                        "[RDaen11] float NULL, " & _
                        "[Maden12] float NULL, " & _
                        "[Daen12] float NULL, " & _
                        "[RMaden12] float NULL, " & _
                        "[RDaen12] float NULL, " & _
                        "[Money] nvarchar (25) NULL, " & _
                        "[RMoney] nvarchar (10) NULL, " & _
                        "[SolM] float NULL)"
                dbTemp.Execute(gStr)
            Case 6
                ' Layout 6 is layout 3 plus an int Moving column at the end.
                gStr = "CREATE TABLE [" & TableName & "] " & _
                        "([Number] int NULL, " & _
                        "[Code] nvarchar (9) NULL, " & _
                        "[Name] nvarchar (50) NULL, " & _
                        "[CodeR] nvarchar (9) NULL, " & _
                        "[NoName] bit NOT NULL, " & _
                        "[Maden] float NULL, " & _
                        "[Daen] float NULL, " & _
                        "[RMaden] float NULL, " & _
                        "[RDaen] float NULL, " & _
                        "[Money] nvarchar (25) NULL, " & _
                        "[RMoney] nvarchar (10) NULL, " & _
                        "[SolM] float NULL, " & _
                        "[Moving] int NULL)"
                dbTemp.Execute(gStr)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the Number of the last row in [Temp] on dbTemp after adding a blank row. The new row
    ''' sets no field, so any Number it gets must be generated by the database. Each call leaves one
    ''' more row in [Temp]. If any step fails, the error is passed on to the caller.
    ''' </summary>
    Public Function Get_TableName() As String
        ' Resume Next lets every step run even after one fails. The Err check after the read is
        ' what turns a failure in any of them back into an exception.
        On Error Resume Next
        ' The recordset is local and is closed on both the error path and the normal path below.
        Dim rsTemp As New ADODB.Recordset
        ' Open_Rec receives dbTemp and a query that selects every row and column of [Temp]. Each
        ' call to this function adds one more row to that table.
        Call Open_Rec(dbTemp, rsTemp, "Select * From [Temp]")
        ' AddNew followed at once by Update inserts a row without assigning any field, so every
        ' column of [Temp] on dbTemp must accept that.
        rsTemp.AddNew()
        rsTemp.Update()
        ' The Number returned is read from whatever row the recordset puts last after this move.
        rsTemp.MoveLast()
        ' The field value is converted to the function's String return type, so the caller gets
        ' the Number as text.
        Get_TableName = rsTemp.Fields("Number").Value
        ' Err is checked only once, after all the steps, so it reports whichever error was
        ' recorded last, which can be a later failure caused by an earlier one.
        If Err.Number <> 0 Then
            ' The exception is captured before Close, because Close also runs under Resume Next
            ' and a failure there would replace what Err holds.
            Dim ex As Exception = Err.GetException()
            rsTemp.Close()
            ' Resume Next is turned off only after the cleanup; otherwise the handler would
            ' swallow the Throw and it would never reach the caller.
            On Error GoTo 0
            Throw ex
        End If
        ' Normal path: the return value is already set, so closing the recordset here does not
        ' affect it.
        rsTemp.Close()
    End Function

End Module
