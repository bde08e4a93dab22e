' Holds the application's shared state in one module: user and session settings, lookup and
' translation arrays, history and sync flags, and paired connection and command objects for SQL
' Server, Jet OLE DB and SQLite. Connection settings come from the first row of ConnectionToServer
' in DataBase.Mdb beside the executable. GetConnection reads that row, sets the server flags and
' credentials, then calls Read_SrvrConnectionString to build the SQL Server prefix.
' GeneralConnection opens the main database from a catalog name or file path and reports success
' through PassGo. Check_DatabaseName and Read_DataBases_List use it to probe other databases and
' then return to a known one, while Read_History_Tables works on the history connection.
Imports System.Runtime.InteropServices
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Management
Imports Microsoft.Win32
Imports System.Math
Imports System.Security
Imports System.Security.Cryptography
Imports System.IO

Partial Module MdlConnection

    Public WithEvents OCn As New OleDb.OleDbConnection
    ''' <summary>
    ''' GetConnection and Read_XLang both reuse this command and point it at their own short-lived
    ''' connection on each call, so its Connection property refers to whichever database was read
    ''' last.
    ''' </summary>
    Public WithEvents Cmd As New OleDb.OleDbCommand

    Public Ver_Number As String = "16-10-2025"
    Public LVerNumber As String = ""

    Public ReadOnly ELVIZA22 As Boolean = False

    Public ReadOnly Del_UserName As String = ""

    Public Footer As String = ""
    Public Header As String = ""

    Public Users_Number As Int64 = 0
    Public Users_UserName As String = ""
    Public Users_Year As Int32 = 0
    Public Users_PartCode As String = ""
    Public Users_PartName As String = ""
    Public Users_Shift As String = ""
    Public Users_Money As String = ""
    Public Users_LMoney As String = ""
    ''' <summary>
    ''' Declared with an upper bound of 4, so it has five entries, indices 0 to 4; every array bound
    ''' in this module is inclusive in the same way.
    ''' </summary>
    Public Users_Curr(4) As Int32

    Public Users_DaysEdit As Int32 = 0
    Public Users_NHours As Int32 = 0

    Public Users_DefUnits As Int32 = 0

    Public Users_CusPrice As Int32 = 0
    Public Users_SupPrice As Int32 = 0
    Public Users_ItmPrice As Int32 = 0
    Public Users_CItPrice As Int32 = 0

    Public Users_Digits As Int32 = 2
    Public Users_Format As String = ""
    Public Users_Stock As String = ""

    Public Users_DataBase As String = ""

    Public Users_Title1 As String = "" ' Title1
    Public Users_Title2 As String = "" ' Title2
    Public Users_Title3 As String = "" ' Title3

    Public Users_ImageFolder As String = ""
    Public Users_DocFolder As String = ""
    Public Users_LogoFile As String = ""

    ''' <summary>
    ''' Forty flags, indices 0 to 39.
    ''' </summary>
    Public Users_Check(39) As Boolean

    ''' <summary>
    ''' These three arrays are sized from SPI_SETNLS - 1, so each has SPI_SETNLS entries and shares
    ''' that constant with the SystemParametersInfo call in SetUKRegionFormat.
    ''' </summary>
    Public SSP(SPI_SETNLS - 1) As String

    Public UnitPrice1(SPI_SETNLS - 1) As String
    Public UnitPrice2(SPI_SETNLS - 1) As String

    ''' <summary>
    ''' Each 1/2 pair below is declared with the same bound, so an index valid in one array is valid
    ''' in its partner; the PaymentType arrays have 12 slots, 0 to 11.
    ''' </summary>
    Public PaymentType1(11) As String
    Public PaymentType2(11) As String

    Public FinalAccount1(5) As String
    Public FinalAccount2(5) As String

    Public ListType1(5) As String
    Public ListType2(5) As String

    Public AccountType1(2) As String
    Public AccountType2(2) As String

    Public CustomerType1(3) As String
    Public CustomerType2(3) As String

    Public ProductStatus1(5) As String
    Public ProductStatus2(5) As String

    Public ProductType1(2) As String
    Public ProductType2(2) As String

    Public DocumentStatus1(5) As String
    Public DocumentStatus2(5) As String

    Public MethodOfPay1(5) As String
    Public MethodOfPay2(5) As String

    Public BalanceType1(4) As String
    Public BalanceType2(4) As String

    ''' <summary>
    ''' 41 slots each, indices 0 to 40.
    ''' </summary>
    Public OperationType1(40) As String
    Public OperationType2(40) As String

    Public ShiftType1(4) As String
    Public ShiftType2(4) As String

    Public SalaryType1(4) As String
    Public SalaryType2(4) As String

    Public EmployeeStatus1(2) As String
    Public EmployeeStatus2(2) As String

    Public DailyWorking1(3) As String
    Public DailyWorking2(3) As String

    ''' <summary>
    ''' Eight slots each, so both 0 and 7 are valid indices.
    ''' </summary>
    Public DaysName1(7) As String
    Public DaysName2(7) As String

    Public Users_EditDays(17) As String

    Public Users_Inv_Barcode(7) As String

    Public GSearch(50) As String

    Public Checks(25) As Boolean

    ''' <summary>
    ''' Parallel arrays of 51 flags that share the same index range, 0 to 50.
    ''' </summary>
    Public Is_Save(50) As Boolean
    Public New_Edit(50) As Boolean

    Public Filter_Parts(11) As String

    Public DocMonth As String

    Public Users_CCustomer As String = ""
    Public Users_CFPeriod As String = ""
    Public Users_CTPeriod As String = ""
    Public Users_CGainLoss As String = ""
    Public Users_CSupplier As String = ""
    Public Users_CBanks As String = ""
    Public Users_CEmpWages As String = ""
    Public Users_CAccWages As String = ""
    Public Users_CEmpAdvan As String = ""
    Public Users_CBoxs As String = ""
    Public Users_CCapital As String = ""

    Public Users_CCashCustomer As String = ""

    Public Users_CEquation As String = ""
    Public Users_PEquation As String = ""

    Public Users_Depreciation As String = ""

    Public Users_CBox As String = ""

    Public Users_CPOSBox As String = ""
    Public Users_NPOSBox As String = ""
    Public Users_CPOSBank As String = ""
    Public Users_NPOSBank As String = ""

    Public Users_ScaleType As Int32 = 0    ' 0=No Scale | 1=1 Digit | 2=2 Digit
    Public Users_ScaleBN As Int32 = 0      ' Barcode Number
    Public Users_ScaleBL As Int32 = 0      ' Barcode Length
    Public Users_ScalePF As Int32 = 0      ' Price From
    Public Users_ScalePT As Int32 = 0      ' Price To
    Public Users_ScaleWF As Int32 = 0      ' Weight From
    Public Users_ScaleWL As Int32 = 0      ' Weight Length
    Public Users_ScaleDigits As Int32 = 0  ' Digits
    Public Users_ScaleComPort As String = "" ' Com Port For Scale
    Public Users_ScaleCommand As String = "" ' Which Command Use For Check Position

    Public Users_ScalePF1 As Int32 = 0     ' Price From 1
    Public Users_ScalePT1 As Int32 = 0     ' Price To 1
    Public Users_ScaleWF1 As Int32 = 0     ' Weight From 1
    Public Users_ScaleWL1 As Int32 = 0     ' Weight Length 1

    Public Check03 As Boolean
    Public Check0C As Boolean
    Public Check00 As Boolean
    Public Check01 As Boolean
    Public Check02 As Boolean
    Public Users_ComPort As String = ""
    Public Users_MaxChar As Int32 = 20
    Public Users_Currency As String = "$" ' ر.س
    Public Users_WelcomeText As String = "Powered By GARVEVEX"
    Public Users_AmountDueText As String = "Amount Due"
    Public Users_TotalText As String = "Total"
    Public Users_ChangeText As String = "Change"
    ''' <summary>
    ''' With the legends below, the defaults give 9600 baud, parity 0 (None), 8 data bits and stop
    ''' bits 1 (One Bit).
    ''' </summary>
    Public Users_ComBaudRate As Int32 = 9600
    Public Users_ComParity As Int32 = 0    ' 0=None | 1=Odd | 2=Even | 3=Mark | 4=Space
    Public Users_ComDataBits As Int32 = 8
    Public Users_ComStopBits As Int32 = 1  ' 0=Zero Bits | 1=One Bit | 2=Two Bits | 3=One And Half Bit

    Public Users_ScreenType As Int32 = 0  ' 0= 2 Names | 1= 1 Name

    Public Users_Token As String = ""
    Public Users_InstanceID As String = ""

    Public Users_WeekEnd As Int32 = 0
    Public Users_DaysWork As Int32 = 0
    Public Users_DailyFile As String = ""

    Public Users_EmpCode1 As Int32 = 0
    Public Users_EmpCode2 As Int32 = 0
    Public Users_EmpDate1 As Int32 = 0
    Public Users_EmpDate2 As Int32 = 0
    Public Users_EmpHou1 As Int32 = 0   ' IN
    Public Users_EmpHou2 As Int32 = 0   ' OUT
    Public Users_EmpHou3 As Int32 = 0   ' BREAK IN
    Public Users_EmpHou4 As Int32 = 0   ' BREAK OUT

    ' ZATCA E-Invoice VAT Number
    Public Users_VAT_No As String = ""

    ' Begin Translate Form
    Public TKeyboard1 As String() = {""}
    ''' <summary>
    ''' Each translation array starts as a one-element array holding an empty string, so any index
    ''' above 0 raises IndexOutOfRangeException until the array is replaced by a full one.
    ''' </summary>
    Public TKeyboard2 As String() = {""}
    Public TModels01 As String() = {""}
    Public TModels02 As String() = {""}
    Public TModels03 As String() = {""}
    Public TModels04 As String() = {""}
    Public TModels05 As String() = {""}
    Public TModels06 As String() = {""}
    Public TModels07 As String() = {""}
    Public TModels08 As String() = {""}
    Public TModels09 As String() = {""}
    Public TModels10 As String() = {""}
    Public TInvoices01 As String() = {""}
    Public TInvoices02 As String() = {""}
    Public TInvoices03 As String() = {""}
    Public TInvoices04 As String() = {""}
    Public TInvoices05 As String() = {""}
    Public TInvoices06 As String() = {""}
    Public TInvoices07 As String() = {""}
    Public TInvoices08 As String() = {""}
    Public TInvoices09 As String() = {""}
    Public TInvoices10 As String() = {""}
    Public TInvoices11 As String() = {""}
    Public TInvoices12 As String() = {""}
    Public TConstants01 As String() = {""}
    Public TConstants02 As String() = {""}
    Public TConstants03 As String() = {""}
    Public TConstants04 As String() = {""}
    Public TConstants05 As String() = {""}
    Public TConstants06 As String() = {""}
    Public TConstants07 As String() = {""}
    Public TAccounts01 As String() = {""}
    Public TAccounts02 As String() = {""}
    Public TAccounts03 As String() = {""}
    Public TAccounts04 As String() = {""}
    Public TAccounts05 As String() = {""}
    Public TAccounts06 As String() = {""}
    Public TAccounts07 As String() = {""}
    Public TAccounts08 As String() = {""}
    Public TAccounts09 As String() = {""}
    Public TWarehouses01 As String() = {""}
    Public TWarehouses02 As String() = {""}
    Public TWarehouses03 As String() = {""}
    Public TWarehouses04 As String() = {""}
    Public TWarehouses05 As String() = {""}
    Public TWarehouses06 As String() = {""}
    Public TWarehouses07 As String() = {""}
    Public TWarehouses08 As String() = {""}
    Public TWarehouses09 As String() = {""}
    Public TWarehouses10 As String() = {""}
    Public TWarehouses11 As String() = {""}
    Public TWarehouses12 As String() = {""}
    Public TWarehouses13 As String() = {""}
    Public TWarehouses14 As String() = {""}
    Public TWarehouses15 As String() = {""}
    Public TEmployees01 As String() = {""}
    Public TEmployees02 As String() = {""}
    Public TEmployees03 As String() = {""}
    Public TEmployees04 As String() = {""}
    Public TEmployees05 As String() = {""}
    Public TEmployees06 As String() = {""}
    Public TEmployees07 As String() = {""}
    Public TAdditional01 As String() = {""}
    Public TAdditional02 As String() = {""}
    Public TAdditional03 As String() = {""}
    Public TAdditional04 As String() = {""}
    Public TAdditional05 As String() = {""}
    Public TAdditional06 As String() = {""}
    Public TAdditional07 As String() = {""}
    Public TAdditional08 As String() = {""}
    Public TAdditional09 As String() = {""}
    Public TAdditional10 As String() = {""}
    Public TAdditional11 As String() = {""}
    Public TAdditional12 As String() = {""}
    Public TAdditional13 As String() = {""}
    Public TAdditional14 As String() = {""}
    Public TAdditional15 As String() = {""}
    Public TAdditional16 As String() = {""}
    Public TAdditional17 As String() = {""}
    Public TAdditional18 As String() = {""}
    Public TVoucher01 As String() = {""}
    Public TVoucher02 As String() = {""}
    Public TVoucher03 As String() = {""}
    Public TVoucher04 As String() = {""}
    Public TVoucher05 As String() = {""}
    Public TVoucher06 As String() = {""}
    Public TVoucher07 As String() = {""}
    Public TVoucher08 As String() = {""}
    ' End Translate Form

    ' Synchroniztion Between Office And POS
    Public Synchroniztion_Now As Boolean = False
    Public SycVer As Boolean = False
    Public HistoryVer As Boolean = False
    Public ServerSycVer As Boolean = False
    ' Synchroniztion Data From POS
    Public Syc_PartCode As String = ""
    Public Syc_PartName As String = ""
    Public Syc_Time As String = ""
    ' Synchroniztion Data From POS

    Public HistoryTable As String = ""
    Public HistoryNumber As Int64 = 0
    Public LastHistoryNumber As Int64 = 0
    Public Last_UUID_History As String = ""
    Public Master_Key1 As String = ""
    Public Master_Key2 As String = ""
    Public HistoryDesc As String = ""
    Public HistoryType As String = ""
    Public HistoryCode As Int64 = 0
    Public OpenHistory As Boolean = False

    ''' <summary>
    ''' 170 and 101 flags respectively, each indexed from 0.
    ''' </summary>
    Public Users_CheckL(169) As Boolean
    Public Users_EmpChk(100) As Boolean

    Public Count_Check_Connection As Int32 = 0

    ''' <summary>
    ''' Name of the currently selected main database. Check_DatabaseName reconnects to it as its
    ''' fallback, and CloseAllDatabases clears it, together with His_DataName, when emp is True.
    ''' </summary>
    Public DataName As String = ""
    Public Mas_DataName As String
    Public His_DataName As String = ""

    Public NameData As String = ""

    Public GSQLConnection As New SqlConnection
    ''' <summary>
    ''' Each command in these pairs is created from its connection and stays bound to that
    ''' connection object. GeneralConnection only changes GSQLConnection's ConnectionString, so
    ''' GSQLCmd keeps working without rebinding.
    ''' </summary>
    Public GSQLCmd As SqlCommand = GSQLConnection.CreateCommand()

    Public His_GSQLConnection As New SqlConnection
    Public His_GSQLCmd As SqlCommand = His_GSQLConnection.CreateCommand()

    Public AccessConnection As New OleDbConnection
    ''' <summary>
    ''' GeneralConnection replaces AccessConnection with a new object on each Access open, so this
    ''' command, created against the first object, has to be rebound afterwards; GeneralConnection
    ''' does that right after Open.
    ''' </summary>
    Public AccessCmd As OleDbCommand = AccessConnection.CreateCommand()

    Public His_AccessConnection As New OleDbConnection
    Public His_AccessCmd As OleDbCommand = His_AccessConnection.CreateCommand()

    Public OldGSQLConnection As New SqlConnection
    Public OldGSQLCmd As SqlCommand = OldGSQLConnection.CreateCommand()

    Public OldAccessConnection As New OleDbConnection
    Public OldAccessCmd As OleDbCommand = OldAccessConnection.CreateCommand()

    Public tGSQLConnection As New SqlConnection
    Public tGSQLCmd As SqlCommand = tGSQLConnection.CreateCommand()

    Public tAccessConnection As New OleDbConnection
    Public tAccessCmd As OleDbCommand = tAccessConnection.CreateCommand()

    Public tSQLiteConnection As New SQLite.SQLiteConnection
    Public tSQLiteCmd As SQLite.SQLiteCommand = tSQLiteConnection.CreateCommand()

    Public xLang As Byte = 0 ' Language Selected From POS | 0 = AR | 1 = EN

    ''' <summary>
    ''' 251 message slots. GeneralConnection shows LMessage(28) when a database's Constants
    ''' signature does not match STitle.
    ''' </summary>
    Public LMessage(250) As String
    Public Llisting(200) As String
    Public LCommand(150) As String

    Public LVoucher(100) As String
    Public LOthers1(100) As String
    Public LOthers2(100) As String

    Public ReadOnly LPass As Boolean = False

    Public IsDemo As Boolean = False

    ''' <summary>
    ''' Created once when the module initialises and shared by every caller.
    ''' </summary>
    Public TempDG As New DataGridView

    ''' <summary>
    ''' These are month-first patterns and are independent of Windows settings; SetUKRegionFormat
    ''' switches the system short date to dd/MM/yyyy but does not change these strings.
    ''' </summary>
    Public S_Date As String = "MM/dd/yyyy"
    Public R_Date As String = "MM/dd/yyyy"

    Public tS_Date As String = "MM/dd/yyyy"
    Public tR_Date As String = "MM/dd/yyyy"
    Public Export_To_App As Boolean = False

    ''' <summary>
    ''' Used as the caption of every message box here. GeneralConnection also compares it with
    ''' Constants.UserName to accept a database, so changing it changes which databases pass that
    ''' check.
    ''' </summary>
    Public STitle As String = "AL MOTAWAR.NET FOR ACCOUNTING 2021"

    Public CodesKh(5) As String
    Public CodesKhDG As DataGridView

    Public CardG_Maden As Double = 0
    Public CardG_Daen As Double = 0
    Public CardG_Code As String = ""
    Public CardG_Name As String = ""
    Public CardG_Type As String = ""
    Public CardG_TypeE As String = ""
    Public CardG_Mensure As String = ""
    Public CardG_Color As String = ""
    Public CardG_Note As String = ""
    Public CardG_Money As String = ""
    Public CardG_RMoney As String = ""
    Public CardG_Stock As String = ""
    Public CardG_Stock1 As String = ""
    Public CardG_Group As String = ""
    Public CardG_SolM As Double = 0
    Public CardG_SP As Boolean = False
    Public CardG_Qty As Double = 0
    Public CardG_UPrice As Double = 0
    Public CardG_Total As Double = 0
    Public CardG_NumNow As Double = 0
    Public CardG_Without As Double = 0
    Public CardG_Cost As Double = 0
    Public CardG_Kg As String = ""
    Public CardG_NumType As Double = 0

    Public CardG_Status As String = ""

    ''' <summary>
    ''' Now.Date is evaluated once when the module initialises and has a midnight time part; it is
    ''' not refreshed if the program runs past midnight.
    ''' </summary>
    Public CardG_Date1 As Date = Now.Date
    Public CardG_Date2 As Date = Now.Date

    ''' <summary>
    ''' ReadOnly fixes the object reference and its path, built from the startup folder at
    ''' initialisation; the connection can still be opened and closed.
    ''' </summary>
    Public ReadOnly ReportCon As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
    Public OleCmd As OleDbCommand = ReportCon.CreateCommand()
    Public ReadOnly DataReportSet As DataSet = New DataSet

    Public ReadOnly TempCon As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
    Public TempOleCmd As OleDbCommand = TempCon.CreateCommand()
    Public ReadOnly DataTempSet As DataSet = New DataSet

    ''' <summary>
    ''' CloseAllDatabases closes this connection when its pos argument is True.
    ''' </summary>
    Public ReadOnly POSCon As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\POS.dat")
    Public POSOleCmd As OleDbCommand = POSCon.CreateCommand()
    Public ReadOnly DataPOSSet As DataSet = New DataSet

    Public ReadOnly dbTemp As ADODB.Connection = New ADODB.Connection

    Public Flash_Driver As String = ""
    Public ReadOnly Flash As String() = {"10654881", "84089315", "073185151779062346790721", "70332231070378404741", "9323285705298193494", "459901344799002920936989", "630831344175894920994143"}

    '0=SQL Server By Name Or IP
    '1=Access
    '2=SQL SERVER By File
    '3=MySQL
    '4=PostgreSQL
    Public DatabaseType As Byte = 1 ' Local Or Server
    ''' <summary>
    ''' Separate from DatabaseType; GeneralConnection reads only DatabaseType, which GetConnection
    ''' overwrites from the SType column.
    ''' </summary>
    Public tDatabaseType As Int16 = 1 ' Databases In Temp Folder

    ''' <summary>
    ''' GetConnection sets these flags. Read_SrvrConnectionString checks LocalComputer first, so the
    ''' other two matter only when it is False.
    ''' </summary>
    Public LocalComputer As Boolean = False
    Public ServerByIPAddress As Boolean = False
    Public ServerByName As Boolean = False

    ''' <summary>
    ''' Every branch of Read_SrvrConnectionString ends this with ";", which lets GeneralConnection
    ''' append "Initial Catalog=" directly.
    ''' </summary>
    Public SrvrConnectionString As String = ""
    Public ServerUserName As String = ""
    Public ServerUserPassword As String = ""

    ''' <summary>
    ''' Writes the regional values under the current user's Control Panel\International key, then
    ''' calls SystemParametersInfo. If the key is missing, OpenSubKey returns Nothing and the first
    ''' SetValue raises NullReferenceException. That exception, like any other, is caught and only
    ''' shown in a message box, never passed back to the caller.
    ''' </summary>
    Public Sub SetUKRegionFormat()
        ' Function to change the regional settings for the United Kingdom.

        Try
            ' Change the registry settings directly (this will affect the regional settings for the computer)
            Using RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\International", True)
                ' Every value is written as a string, including the numeric ones such as iCurrency
                ' and iDigits.
                RegKey.SetValue("sCountry", "United Kingdom")
                RegKey.SetValue("sShortDate", "dd/MM/yyyy")
                RegKey.SetValue("sLongDate", "dd MMMM yyyy")
                RegKey.SetValue("sTimeFormat", "HH:mm:ss")
                RegKey.SetValue("iCurrency", "0")
                RegKey.SetValue("sCurrency", "£")
                RegKey.SetValue("iDigits", "2")
                RegKey.SetValue("sDecimal", ".")
                RegKey.SetValue("sThousand", ",")
                RegKey.SetValue("sList", ",")
            End Using

            ' Notify the system of the change
            SystemParametersInfo(SPI_SETNLS, 0, Nothing, 2)
        Catch ex As Exception
            MessageBox.Show("Error changing region settings: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the SQL Server prefix without a catalog. For example, with LocalComputer True on a
    ''' machine named PC1 the result is "Data Source=PC1;Integrated Security=SSPI;". If none of the
    ''' three flags is set, the previous string is left unchanged.
    ''' </summary>
    Public Sub Read_SrvrConnectionString()
        If LocalComputer Then
            SrvrConnectionString = "Data Source=" +
                My.Computer.Name +
                ";" &
                "Integrated Security=SSPI;"
        ElseIf ServerByIPAddress Then
            ' SQL login over the TCP/IP network library, with the user name and password taken
            ' from the settings row.
            SrvrConnectionString = "Data Source=" +
                ServerIPAddress +
                ";" &
                "Network Library=DBMSSOCN;" &
                "User Id=" + ServerUserName +
                ";" &
                "Password=" + ServerUserPassword +
                ";"
        ElseIf ServerByName Then
            ' The server name is given the \SQLExpress instance suffix, so this branch always
            ' targets that named instance.
            SrvrConnectionString = "Data Source=" +
                ServerName + "\SQLExpress" +
                ";" &
                "Integrated Security=SSPI;" &
                "User Id=" + ServerUserName +
                ";" &
                "Password=" + ServerUserPassword +
                ";"
        End If
    End Sub

    ''' <summary>
    ''' Reads the first ConnectionToServer row, sets DatabaseType, the location flags and the
    ''' credentials, then rebuilds SrvrConnectionString. Any exception is shown in a message box and
    ''' swallowed, which can leave the flags in their reset state.
    ''' </summary>
    Public Sub GetConnection()
        Try
            ' The Using block disposes this connection at its end, but Cmd still refers to it
            ' afterwards, so the next user of Cmd must assign a new Connection first, as
            ' Read_XLang does.
            Using OleConn As New OleDbConnection(
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" +
                    Application.StartupPath +
                    "\DataBase.Mdb")

                Cmd.CommandText = "SELECT * FROM [ConnectionToServer]"
                OleConn.Open()
                Cmd.Connection = OleConn
                DR = Cmd.ExecuteReader

                ' These are cleared before the row is read so that values from an earlier call
                ' cannot survive, for example a stale IP address after switching to a named
                ' server.
                ServerByIPAddress = False
                ServerIPAddress = ""
                ServerByName = False
                ServerName = ""

                ' Only the first row is used. If the table is empty, Read returns False, the next
                ' column access throws, and the Catch leaves the flags cleared.
                DR.Read()

                ' This value chooses the branch in GeneralConnection: 0 for server by name or IP,
                ' 1 for Access, 2 for an attached SQL Server file.
                DatabaseType = DR("SType")

                If DR("OnLocalComputer") = True Then
                    LocalComputer = True
                Else
                    LocalComputer = False
                End If

                If LocalComputer = False Then
                    ' An empty ServerIPAddress means connect by name. For example, IP "" with
                    ' ServerName "SRV" leads to "Data Source=SRV\SQLExpress;...".
                    If DR("ServerIPAddress") <> "" Then
                        ServerByName = False
                        ServerByIPAddress = True
                        ServerIPAddress = DR("ServerIPAddress")
                    Else
                        ServerByIPAddress = False
                        ServerByName = True
                        ServerName = DR("ServerName")
                    End If
                End If

                ' The credentials are read in every mode, even the local one, whose connection
                ' string does not use them.
                ServerUserName = DR("UserName")
                ServerUserPassword = DR("UserPassword")
                DR.Close()

                ' This has to run after the flags above are set, because it chooses its branch
                ' from them.
                Read_SrvrConnectionString()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, STitle)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the language code from the same settings row and then runs Read_Translate. There is no
    ''' Try here, so a missing file or an empty table raises an exception to the caller.
    ''' </summary>
    Public Sub Read_XLang()
        Using OleConn As New OleDbConnection(
                "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" +
                Application.StartupPath +
                "\DataBase.Mdb")

            Cmd.CommandText = "SELECT * FROM [ConnectionToServer]"
            OleConn.Open()
            Cmd.Connection = OleConn
            DR = Cmd.ExecuteReader

            DR.Read()

            xLang = DR("Lang")

            DR.Close()

            ' Called inside the Using block, so the settings connection is still open while
            ' Read_Translate runs, and xLang is already set.
            Read_Translate()
        End Using
    End Sub

    ''' <summary>
    ''' Each flag acts on its own. emp only clears the stored database names and closes nothing, and
    ''' the Old and temp connections are not touched.
    ''' </summary>
    Public Sub CloseAllDatabases(dat As Boolean, his As Boolean, pos As Boolean, emp As Boolean)
        If dat Then
            GSQLConnection.Close()
            AccessConnection.Close()
        End If

        If his Then
            His_GSQLConnection.Close()
            His_AccessConnection.Close()
        End If

        If pos Then POSCon.Close()

        If emp Then
            DataName = ""
            His_DataName = ""
        End If
    End Sub

    ''' <summary>
    ''' Walks a chain of databases, each of whose Constants.SDataBase names the next, starting from
    ''' whatever the global connection is open on when the sub is called. For example, if the
    ''' current database links to B, B links to C, and C has an empty link, the walk gives
    ''' DataBasesList = {"", B, C} and the connection is reopened on GStr.
    ''' </summary>
    Public Sub Read_DataBases_List(GStr As String)
        ' A failing statement is skipped and the next one runs. A failed read therefore leaves
        ' GetData at its previous value, which is already listed, so the walk ends through the
        ' reconnect branch.
        On Error Resume Next
        Dim LJ As New ListBox
        ' GeneralConnection overwrites PassGo on every probe, so the caller's value is saved here
        ' and restored after the loop.
        Dim Pass As Boolean = PassGo
        Dim GetData As String = ""

        LJ.Sorted = False

        ' Seeds the list with an empty entry, so DataBasesList(0) is always "" and a count of 1
        ' means no link has been followed yet.
        LJ.Items.Add(GetData)

        If DatabaseType = 1 Then
            AccessCmd.CommandText = "SELECT * FROM [Constants]"
            Do
                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()
                GetData = AccessDR("SDataBase")
                AccessDR.Close()

                ' An empty first link ends the walk at once without reconnecting, since the
                ' connection never left the starting database.
                If LJ.Items.Count = 1 And GetData = "" Then
                    Exit Do
                Else
                    If GetData <> "" And Not LJ.Items.Contains(GetData) Then
                        GeneralConnection(GetData, False)
                        ' A link that can't be opened, or an empty or already listed link further
                        ' along, ends the walk and reopens GStr. The global connection is then on
                        ' GStr afterwards.
                        If PassGo Then
                            LJ.Items.Add(GetData)
                        Else
                            GeneralConnection(GStr, False)
                            Exit Do
                        End If
                    Else
                        GeneralConnection(GStr, False)
                        Exit Do
                    End If
                End If
            Loop
        Else
            ' The SQL branch reads through GSQLCmd, which keeps following GSQLConnection because
            ' each probe only changes its ConnectionString.
            GSQLCmd.CommandText = "SELECT * FROM [Constants]"
            Do
                GDR = GSQLCmd.ExecuteReader

                GDR.Read()
                GetData = GDR("SDataBase")
                GDR.Close()

                If LJ.Items.Count = 1 And GetData = "" Then
                    Exit Do
                Else
                    If GetData <> "" And Not LJ.Items.Contains(GetData) Then
                        GeneralConnection(GetData, False)
                        If PassGo Then
                            LJ.Items.Add(GetData)
                        Else
                            GeneralConnection(GStr, False)
                            Exit Do
                        End If
                    Else
                        GeneralConnection(GStr, False)
                        Exit Do
                    End If
                End If
            Loop
        End If

        PassGo = Pass

        ' The list always holds at least the seed entry, so the bound here is never negative.
        ReDim DataBasesList(LJ.Items.Count - 1)
        LJ.Items.CopyTo(DataBasesList, 0)
    End Sub

    ''' <summary>
    ''' Collects every table on the history connection named exactly "History" or starting with
    ''' "History_" into HistoryTableList. HistoryTable is set to the last match in schema order and
    ''' keeps its old value if there is no match. Errors are skipped by On Error Resume Next.
    ''' </summary>
    Public Sub Read_History_Tables()
        On Error Resume Next
        Dim LJ As New ListBox

        LJ.Sorted = False

        If DatabaseType = 1 Then
            Dim schemaTable As DataTable = His_AccessConnection.GetSchema("Tables")

            For Each schemaRow As DataRow In schemaTable.Rows
                ' "History_A" is kept, but "HistoryOld" is not, because the prefix check needs the
                ' underscore.
                If schemaRow("TABLE_NAME").ToString = "History" Or
                    Mid(schemaRow("TABLE_NAME").ToString, 1, 8) = "History_" Then

                    LJ.Items.Add(schemaRow("TABLE_NAME").ToString)

                    HistoryTable = schemaRow("TABLE_NAME").ToString
                End If
            Next schemaRow

            schemaTable.Clear()
        Else
            Dim DT_His As New DataTable

            'This is SQL Server 2005 & SQLExpress
            Read_To_His_DataTable("SELECT TABLE_NAME FROM information_schema.tables WHERE SUBSTRING(TABLE_NAME, 1, 7) = 'History'", DT_His)

            ' The SQL query keeps any name starting with "History", which is broader, and this
            ' test narrows it to the same rule used in the Access branch.
            For Li As Int32 = 0 To DT_His.Rows.Count - 1
                If DT_His.Rows(Li)("TABLE_NAME").ToString = "History" Or
                Mid(DT_His.Rows(Li)("TABLE_NAME").ToString, 1, 8) = "History_" Then

                    LJ.Items.Add(DT_His.Rows(Li)("TABLE_NAME").ToString)

                    HistoryTable = DT_His.Rows(Li)("TABLE_NAME").ToString
                End If
            Next

            DT_His.Clear()
        End If

        ' With no match the bound is -1, which gives a zero-length array rather than an error.
        ReDim HistoryTableList(LJ.Items.Count - 1)
        LJ.Items.CopyTo(HistoryTableList, 0)
    End Sub

    ''' <summary>
    ''' With Ok True, tries DatabaseName without the signature check and falls back to DataName if
    ''' that fails; with Ok False, it only reopens DataName. PassGo reflects the last attempt, so
    ''' True after a fallback means DataName reopened, not DatabaseName.
    ''' </summary>
    Public Sub Check_DatabaseName(DatabaseName As String, Ok As Boolean)
        If Ok = True Then
            GeneralConnection(DatabaseName, False)

            If PassGo = False Then
                GeneralConnection(DataName, False)
            End If
        Else
            GeneralConnection(DataName, False)
        End If
    End Sub

    ''' <summary>
    ''' Closes both main connections and opens GStr according to DatabaseType, setting PassGo to say
    ''' whether it succeeded. When Oky is True, it first reloads the settings, checks the database's
    ''' Constants signature, and shows errors to the user. When Oky is False, it is a silent probe.
    ''' </summary>
    Public Sub GeneralConnection(GStr As String, Oky As Boolean)
        If Oky = True Then
            ' Reloading here refreshes DatabaseType and SrvrConnectionString before the branch
            ' below is chosen.
            GetConnection()
        End If

        Try
            ' Both are closed whatever the type, so at most one main connection stays live after a
            ' switch.
            GSQLConnection.Close()
            AccessConnection.Close()

            OldVer = False

            ' Only types 0, 1 and 2 are handled. Any other value leaves both connections closed
            ' and PassGo unchanged from its previous value.
            If DatabaseType = 0 Then ' If SQL Server By Name Or IP
                ' The catalog is appended to the prefix; for example "Data Source=PC1;Integrated
                ' Security=SSPI;" plus "Initial Catalog=Acc;".
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & GStr & ";"
                GSQLConnection.Open()
                GDR = Nothing
                ' Set as soon as Open succeeds; the signature check below can still clear it.
                PassGo = True

                GSQLCmd.CommandType = CommandType.Text
                ' The timeout is in seconds, so each command may run for 1000 seconds before it
                ' fails.
                GSQLCmd.CommandTimeout = 1000
                'Check if last version from data
                If Oky = True Then
                    GSQLCmd.CommandText = "SELECT * FROM [Constants]"
                    GDR = GSQLCmd.ExecuteReader

                    GDR.Read()

                    ' The older title literal sets OldVer and the database stays accepted. Any
                    ' other value that differs from STitle clears PassGo and shows LMessage(28),
                    ' but the connection is left open.
                    If GDR("UserName") = "AL MOTAWAR.NET FOR ACCOUNTING" Then
                        OldVer = True
                    ElseIf GDR("UserName") <> STitle Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If

                    GDR.Close()
                End If

            ElseIf DatabaseType = 1 Then ' If Access
                ' A new object is created for each call, with GStr used as the database file path.
                AccessConnection = New OleDbConnection(
                "Provider=Microsoft.Jet.OLEDB.4.0;" &
                "Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;" &
                "Data Source=" + GStr + ";")

                AccessConnection.Open()
                AccessDR = Nothing
                PassGo = True

                AccessCmd.CommandType = CommandType.Text
                ' Needed because the object was just replaced; without it, AccessCmd would still
                ' point at the previous, closed connection.
                AccessCmd.Connection = AccessConnection
                AccessCmd.CommandTimeout = 1000
                'Check if last version from data
                If Oky = True Then
                    AccessCmd.CommandText = "SELECT * FROM [Constants]"
                    AccessDR = AccessCmd.ExecuteReader

                    AccessDR.Read()

                    If AccessDR("UserName") = "AL MOTAWAR.NET FOR ACCOUNTING" Then
                        OldVer = True
                    ElseIf AccessDR("UserName") <> STitle Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If

                    AccessDR.Close()
                End If
            ElseIf DatabaseType = 2 Then ' If SQL Server By File
                ' Attaches the file to the local SQLExpress instance, using a database name that
                ' Safe_Datafile derives from the same path.
                GSQLConnection.ConnectionString = "Server=.\SQLExpress;AttachDbFilename=" & GStr & ";Database=" & Safe_Datafile(GStr) & ";Trusted_Connection=Yes;"
                GSQLConnection.Open()
                GDR = Nothing
                PassGo = True

                GSQLCmd.CommandType = CommandType.Text
                GSQLCmd.CommandTimeout = 1000
                'Check if last version from data
                If Oky = True Then
                    GSQLCmd.CommandText = "SELECT * FROM [Constants]"
                    GDR = GSQLCmd.ExecuteReader

                    GDR.Read()

                    If GDR("UserName") = "AL MOTAWAR.NET FOR ACCOUNTING" Then
                        OldVer = True
                    ElseIf GDR("UserName") <> STitle Then
                        PassGo = False
                        MsgBox(LMessage(28), MsgBoxStyle.Information, STitle)
                    End If

                    GDR.Close()
                End If
            End If
        Catch ex As Exception
            ' Only checked calls show the error; the probes from Check_DatabaseName and
            ' Read_DataBases_List rely on PassGo alone.
            If Oky = True Then
                MsgBox(ex.Message, vbOKOnly, STitle)
            End If

            PassGo = False
        End Try
    End Sub

End Module
