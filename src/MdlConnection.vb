' Declares the program's shared global state as public module fields, so any code can read or
' overwrite them at any time. The fields include database readers and adapters for SQL Server,
' OleDb and SQLite, one working record of each kind, date bounds, stock and price totals, and
' party and address text. A private Win32 declaration with two constants sits alongside them.
' Because each field exists only once per process, code that fills a field and code that later
' reads it must not interleave with other writers.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.VisualBasic.ApplicationServices
Imports Newtonsoft.Json
Imports UblLarsen.Ubl2.Udt
Imports Zatca.EInvoice.SDK
Imports UblLarsen.Ubl2

Partial Module MdlConnection


    ''' <summary>
    ''' An array declared without bounds is Nothing until it is assigned or ReDim'd, so reading
    ''' Length or indexing it before then throws NullReferenceException. The same holds for every
    ''' unsized array in this module.
    ''' </summary>
    Public DataBasesList() As String
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. VB's = treats Nothing as equal to
    ''' "", but calling a member such as Length on an unset field throws.
    ''' </summary>
    Public Users_QRCode As String, Users_BackUp As String
    Public ListOfParts() As String

    ''' <summary>
    ''' These Users_ strings form one set of registration, identification, address and tax text that
    ''' is read as a group. Each one is Nothing until it is set.
    ''' </summary>
    Public Users_RegistrationName As String
    Public Users_Identification_ID As String
    Public Users_Identification_schemeID As String
    Public Users_PostalZone As String
    Public Users_BuildingNumber As String
    Public Users_StreetName As String
    Public Users_AdditionalStreetName As String
    Public Users_CityName As String
    Public Users_CitySubdivisionName As String
    Public Users_CountrySubentity As String
    Public Users_TaxCategory As String
    Public Users_TaxExemptionReason As String

    Public HistoryTableList() As String


    Public OldVer As Boolean
    ''' <summary>
    ''' Each reader is a single shared slot. While a SqlDataReader is open, its connection cannot
    ''' run another command unless MARS is enabled, so a reader must be closed before the slot is
    ''' reused.
    ''' </summary>
    Public GDR As SqlDataReader
    Public His_GDR As SqlDataReader
    Public AccessDR As OleDbDataReader

    Public His_AccessDR As OleDbDataReader

    Public OldGDR As SqlDataReader
    Public OldAccessDR As OleDbDataReader

    Public tGDR As SqlDataReader
    Public tAccessDR As OleDbDataReader

    ''' <summary>
    ''' This third reader type lets the same flow read from a SQLite source as well as from SQL
    ''' Server and OleDb.
    ''' </summary>
    Public tSQLiteDR As SQLite.SQLiteDataReader

    ''' <summary>
    ''' An unassigned Date holds Date.MinValue, which is 1 January of year 1, midnight. A range
    ''' check run before F_Date and T_Date are set therefore spans from the earliest possible date.
    ''' </summary>
    Public F_Date As Date
    Public T_Date As Date
    Public POS_Printer As POS_Printers

    ''' <summary>
    ''' There is one shared working record per kind. Two code paths that fill the same kind in turn
    ''' will overwrite each other's data.
    ''' </summary>
    Public Temp_Inv_Rec As Inv_Recs
    Public Temp_POS_Rec As POS_Recs
    Public Temp_Order_Rec As Order_Recs
    Public Temp_Coll_Rec As Coll_Recs
    Public Temp_Transfer_Rec As Transfer_Recs
    Public Temp_Sum_Rec As Sum_Recs
    Public Temp_Hor_Rec As Hor_Recs
    Public Temp_Doc_Rec As Doc_Recs
    Public Temp_Cash_Rec As Cash_Recs
    Public Temp_Con_Rec As Con_Recs

    ''' <summary>
    ''' Integer fields start at 0. With VB's default overflow checking, going past 2,147,483,647
    ''' throws OverflowException instead of wrapping.
    ''' </summary>
    Public Quarter1 As Integer
    Public Quarter2 As Integer
    Public Quarter3 As Integer

    Public MSolM As Double
    Public tSolM As Double
    Public CostPrice As Double
    Public tSolOther As Double
    Public PassGo As Boolean
    Public AAA41 As Boolean
    Public SingleStock As Boolean
    Public T_NumRec As Integer
    Public tNumInv As Integer
    Public NumP As Integer
    Public FoFo As Integer
    Public t_NumInv As Integer
    Public tCodeInv As Integer
    Public LastInv_AC() As String
    Public LastInv_AM() As String
    Public LastInv_KH() As String
    Public TTi1 As String
    Public tColor As String, tMensure As String, tKg As String, SG_NumCode As String, NumbersTo() As String
    Public US As String, gStr As String, tCode As String, tName As String, tGroup As String
    Public tNoInv As String, tTPay As String, SHaving As String
    Public BarCode_Price As String, BarCode_Kg As String
    Public tWhere As String
    Public Is_Scale As Boolean
    Public STotal As String
    Public SQty1 As String, SQty2 As String, SQty3 As String
    Public SPrice1 As String, SPrice2 As String, SPrice3 As String
    Public TTUUID As String, T_UUID As String

    Public EmailTo As String, TTi As String, gStr1 As String, SFilter As String, tCodeR As String, tMoney As String
    Public Stock_A_Type1 As String
    Public Stock_A_Type2 As String
    Public Stock_A_Type3 As String
    ''' <summary>
    ''' Stock quantities and amounts are Double, so sums carry binary rounding. For example, 0.1 +
    ''' 0.2 gives 0.30000000000000004, not 0.3, so comparing a computed balance to zero or to
    ''' another total with = can fail by a tiny margin.
    ''' </summary>
    Public Stock_A_FNum1 As Double
    Public Stock_A_FNum2 As Double
    Public Stock_B_FNum1 As Double
    Public Stock_A_NumIn1 As Double
    Public Stock_A_NumIn2 As Double
    Public Stock_B_NumIn1 As Double
    Public Stock_A_NumOut1 As Double
    Public Stock_A_NumOut2 As Double
    Public Stock_B_NumOut1 As Double
    Public Stock_A_NumNow1 As Double
    Public Stock_A_NumNow2 As Double
    Public Stock_B_NumNow1 As Double
    Public Stock_A_UFNum1 As Double
    Public Stock_A_UFNum2 As Double
    Public Stock_B_UFNum1 As Double
    Public Stock_A_UNumIn1 As Double
    Public Stock_A_UNumIn2 As Double
    Public Stock_B_UNumIn1 As Double
    Public Stock_A_UNumOut1 As Double
    Public Stock_A_UNumOut2 As Double
    Public Stock_B_UNumOut1 As Double
    Public Stock_A_UNumNow1 As Double
    Public Stock_A_UNumNow2 As Double
    Public Stock_B_UNumNow1 As Double
    Public Stock_A_Rased1 As Double
    Public Stock_A_Rased2 As Double
    Public Stock_A_SolRet As Double

    ''' <summary>
    ''' The suffix 1 set of sale figures and type count is mirrored by a suffix 2 set below, so a
    ''' change to one set usually needs the same change to the other.
    ''' </summary>
    Public LSale1 As Double
    Public OSale1 As Double
    Public WSale1 As Double
    Public ASale1 As Double
    Public Stock_A_NumType1 As Double

    Public LSale2 As Double
    Public OSale2 As Double
    Public WSale2 As Double
    Public ASale2 As Double
    Public Stock_A_NumType2 As Double

    ''' <summary>
    ''' The Pur0n and Pur1n values come as matching pairs, and the B_ fields below repeat the same
    ''' names.
    ''' </summary>
    Public Pur01 As Double
    Public Pur02 As Double
    Public Pur03 As Double
    Public Pur04 As Double
    Public Pur05 As Double
    Public Pur11 As Double
    Public Pur12 As Double
    Public Pur13 As Double
    Public Pur14 As Double
    Public Pur15 As Double

    Public B_LSale1 As Double
    Public B_OSale1 As Double
    Public B_WSale1 As Double
    Public B_ASale1 As Double

    Public B_Pur01 As Double
    Public B_Pur02 As Double
    Public B_Pur03 As Double
    Public B_Pur04 As Double
    Public B_Pur05 As Double
    Public PurF12 As Double
    Public PurF22 As Double
    Public B_PurF12 As Double

    Public Pur06 As Double
    Public Pur16 As Double
    Public B_Pur06 As Double

    ''' <summary>
    ''' The adapters start as Nothing. When Fill runs on a closed connection, it opens the
    ''' connection and then closes it again afterwards.
    ''' </summary>
    Public DataReportAdapter As OleDbDataAdapter

    Public DataTempAdapter As OleDbDataAdapter

    Public DataPOSAdapter As OleDbDataAdapter

    ''' <summary>
    ''' The seven aWords arrays pair with the seven eWords arrays, and all of them are Nothing until
    ''' filled.
    ''' </summary>
    Public aWords1() As String
    Public aWords2() As String
    Public aWords3() As String
    Public aWords4() As String
    Public aWords5() As String
    Public aWords6() As String
    Public aWords7() As String
    Public eWords1() As String
    Public eWords2() As String
    Public eWords3() As String
    Public eWords4() As String
    Public eWords5() As String
    Public eWords6() As String
    Public eWords7() As String

    Public ServerIPAddress As String, ServerName As String

    ''' <summary>
    ''' DR is a separate slot from AccessDR, so it can stay open while AccessDR is in use on a
    ''' different connection.
    ''' </summary>
    Public DR As OleDb.OleDbDataReader

    ''' <summary>
    ''' This constant is private, so only code in this module can pass it as uAction to
    ''' SystemParametersInfo.
    ''' </summary>
    Private Const SPI_SETNLS As Integer = 21
    ''' <summary>
    ''' As fuWinIni, this flag makes the system broadcast WM_SETTINGCHANGE after the update so that
    ''' running windows see it.
    ''' </summary>
    Private Const SPIF_SENDCHANGE As Integer = 2

    ''' <summary>
    ''' This binds to the ANSI entry point, so lpvParam is marshalled as an ANSI string. Characters
    ''' outside the current code page do not survive the call. A zero return means the call failed.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByVal lpvParam As String, ByVal fuWinIni As Integer) As Integer

End Module
