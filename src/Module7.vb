' Imports sales-man data files dropped into C:\InBox into the program's own database. Each file is
' copied to a temporary name and opened as SQLite (.Bak) or Access (.MDB). Its unposted sales
' invoices, their item lines and linked vouchers, and for SQLite files its standalone vouchers,
' are re-created as new destination records. Import_From_Al_Motawar drives the per-file loop and
' the connections, Import_From_SalesMan walks the source tables, and Add_To_Data copies one source
' row into a destination row allocated beforehand. The t-prefixed helpers and tDS work on the
' opened import file, and the plain helpers and DS work on the destination. Module-level NumQ,
' t_NumInv and FoFo carry the current voucher, invoice and header row between these calls, so each
' must be set before the Add_To_Data call that reads it.
Imports ACCOUNT.MdlConnection
Imports System.Windows.Forms
Module Module7
    ''' <summary>
    ''' Destination ACC_D number of the voucher being built for the current source invoice or
    ''' voucher. Add_To_Data writes it into a copied Stock_F row's NumRec, and the ACC_E inserts use
    ''' it as their parent Number.
    ''' </summary>
    Dim NumQ As Integer
    ''' <summary>
    ''' Holds destination lookups of ACC_A, ACC_B, Stock_A and Stock_F by code. Each table is
    ''' cleared right after its Rows(0) is read, so the next lookup under the same table name starts
    ''' from an empty table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds rows read from the opened import file. Add_To_Data reads these tables by name and row
    ''' index, so a table must be loaded here before that call, and it is cleared once the copy is
    ''' done.
    ''' </summary>
    Dim tDS As New DataSet

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a '...' SQL literal; for example x'y
    ''' becomes x''y. Every text column built into a statement in this module goes through it, while
    ''' numeric columns are concatenated as their raw ToString text.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Copies row Y of tDS table S into the destination record numbered NumRec by building a SET
    ''' list and calling Data_UpDate with Where [Number] = NumRec, so the destination row must
    ''' already exist, normally from Add_Rec_Empty. Text goes through SqlText, flag columns through
    ''' Change_To_String, and dates are re-rendered with Format$ and S_Date. An S that matches none
    ''' of the cases does nothing.
    ''' </summary>
    Private Sub Add_To_Data(ByVal NumRec As Integer, ByVal S As String, ByVal Y As Integer)
        ' With Resume Next, a failure while building a statement, such as a missing column or a
        ' date CDate cannot parse, skips that whole call. The destination row then keeps what
        ' Add_Rec_Empty gave it, and the caller carries on.
        On Error Resume Next
        Select Case S
            Case "ACC_A"
                ' Account card: the columns are taken from the source row as they are. The callers
                ' load only the source row with the matching code into tDS.ACC_A and pass Y = 0.
                Data_UpDate("ACC_A", "[Code] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Code").ToString) & "', [Name] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Name").ToString) & "', [CodeR] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("CodeR").ToString) & "', [NameR] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("NameR").ToString) & "', [Mos] = " & tDS.Tables("ACC_A").Rows(Y)("Mos").ToString & ", [NoName] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y)("NoName").ToString) & ", [SNoName] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("SNoName").ToString) & "', [SNoNameE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("SNoNameE").ToString) & "', [NameKh] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("NameKh").ToString) & "', [NameKhE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("NameKhE").ToString) & "', [Sol] = " & tDS.Tables("ACC_A").Rows(Y)("Sol").ToString & ", [Money] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Money").ToString) & "', [RMoney] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("RMoney").ToString) & "', [Kind] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Kind").ToString) & "', [KindE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("KindE").ToString) & "', [KindR] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("KindR").ToString) & "', [Note] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Note").ToString) & "', [Nationality] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Nationality").ToString) & "', [Phone1] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Phone1").ToString) & "', [Phone2] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Phone2").ToString) & "', [Phone3] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Phone3").ToString) & "', [Fax] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Fax").ToString) & "', [Identity] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Identity").ToString) & "', [EMail] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("EMail").ToString) & "', [Web] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Web").ToString) & "', [Addr1] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Addr1").ToString) & "', [Addr2] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Addr2").ToString) & "', [Addr3] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Addr3").ToString) & "', [Addr4] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Addr4").ToString) & "', [Addr5] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Addr5").ToString) & "', [Addr6] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Addr6").ToString) & "', [TSale] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("TSale").ToString) & "', [TSaleE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("TSaleE").ToString) & "', [Discount] = " & tDS.Tables("ACC_A").Rows(Y)("Discount").ToString & ", [Gift] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y)("Gift").ToString) & ", [TPay] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("TPay").ToString) & "', [TPayE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("TPayE").ToString) & "', [Day] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Day").ToString) & "', [PayPer] = " & tDS.Tables("ACC_A").Rows(Y)("PayPer").ToString & ", [SP] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y)("SP").ToString) & ", [UserName] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("UserName").ToString) & "', [LastDate] = '" & Format$(CDate(tDS.Tables("ACC_A").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "ACC_B"
                ' Customer card, built on the same pattern as ACC_A but with its own column set
                ' (FRased, Allow); it is also always called with Y = 0.
                Data_UpDate("ACC_B", "[Code] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Code").ToString) & "', [Name] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Name").ToString) & "', [CodeR] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("CodeR").ToString) & "', [NameR] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("NameR").ToString) & "', [Mos] = " & tDS.Tables("ACC_B").Rows(Y)("Mos").ToString & ", [NoName] = " & Change_To_String(tDS.Tables("ACC_B").Rows(Y)("NoName").ToString) & ", [SNoName] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("SNoName").ToString) & "', [SNoNameE] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("SNoNameE").ToString) & "', [FRased] = " & tDS.Tables("ACC_B").Rows(Y)("FRased").ToString & ", [Money] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Money").ToString) & "', [RMoney] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("RMoney").ToString) & "', [KindR] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("KindR").ToString) & "', [Note] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Note").ToString) & "', [Nationality] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Nationality").ToString) & "', [Phone1] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Phone1").ToString) & "', [Phone2] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Phone2").ToString) & "', [Phone3] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Phone3").ToString) & "', [Fax] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Fax").ToString) & "', [Identity] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Identity").ToString) & "', [Addr1] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Addr1").ToString) & "', [Addr2] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Addr2").ToString) & "', [Addr3] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Addr3").ToString) & "', [Addr4] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Addr4").ToString) & "', [Addr5] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Addr5").ToString) & "', [Addr6] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("Addr6").ToString) & "', [Allow] = " & tDS.Tables("ACC_B").Rows(Y)("Allow").ToString & ", [SP] = " & Change_To_String(tDS.Tables("ACC_B").Rows(Y)("SP").ToString) & ", [UserName] = '" & SqlText(tDS.Tables("ACC_B").Rows(Y)("UserName").ToString) & "', [LastDate] = '" & Format$(CDate(tDS.Tables("ACC_B").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "ACC_D"
                ' Voucher header. NumInv is not copied from the source; it comes from the global
                ' t_NumInv, which points at the destination invoice just created, or is 0 when the
                ' voucher phase resets it before the call. NoInvE is rebuilt from NoInv with
                ' To_English instead of being copied.
                Data_UpDate("ACC_D", "[Date] = '" & Format$(CDate(tDS.Tables("ACC_D").Rows(Y)("Date").ToString), S_Date) & "', [NumB] = " & tDS.Tables("ACC_D").Rows(Y)("NumB").ToString & ", [NumRec] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("NumRec").ToString) & "', [NumInv] = " & t_NumInv & ", [Code] = " & tDS.Tables("ACC_D").Rows(Y)("Code").ToString & ", [NoInv] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("NoInv").ToString) & "', [NoInvE] = '" & SqlText(To_English(tDS.Tables("ACC_D").Rows(Y)("NoInv").ToString)) & "', [Maden] = " & tDS.Tables("ACC_D").Rows(Y)("Maden").ToString & ", [Daen] = " & tDS.Tables("ACC_D").Rows(Y)("Daen").ToString & ", [Betwen] = " & tDS.Tables("ACC_D").Rows(Y)("Betwen").ToString & ", [Money] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("Money").ToString) & "', [RMoney] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("RMoney").ToString) & "', [SolM] = " & tDS.Tables("ACC_D").Rows(Y)("SolM").ToString & ", [NumCodeD] = " & tDS.Tables("ACC_D").Rows(Y)("NumCodeD").ToString & ", [CodeD] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("CodeD").ToString) & "', [NameD] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("NameD").ToString) & "', [Note] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("Note").ToString) & "', [Abeer] = " & Change_To_String(tDS.Tables("ACC_D").Rows(Y)("Abeer").ToString) & ", [SP] = " & Change_To_String(tDS.Tables("ACC_D").Rows(Y)("SP").ToString) & ", [Audit] = " & Change_To_String(tDS.Tables("ACC_D").Rows(Y)("Audit").ToString) & ", [Send] = " & Change_To_String(tDS.Tables("ACC_D").Rows(Y)("Send").ToString) & ", [SSend] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("SSend").ToString) & "', [SSendE] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("SSendE").ToString) & "', [UserName] = '" & SqlText(tDS.Tables("ACC_D").Rows(Y)("UserName").ToString) & "', [LastDate] = '" & Format$(CDate(tDS.Tables("ACC_D").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "Stock_A"
                ' Item card: DefType is passed through CBool before Change_To_String, and NoTKE is
                ' derived from NoTK with To_English. The price, limit and sale columns are pasted
                ' as plain numbers.
                Data_UpDate("Stock_A", "[Code] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Code").ToString) & "', [NameA] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("NameA").ToString) & "', [NameE] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("NameE").ToString) & "', [NoPec] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("NoPec").ToString) & "', [NoPecE] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("NoPecE").ToString) & "', [SGroup] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("SGroup").ToString) & "', [Gather] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y)("Gather").ToString) & ", [FileName] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("FileName").ToString) & "', [GNum] = " & tDS.Tables("Stock_A").Rows(Y)("GNum").ToString & ", [GCode] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("GCode").ToString) & "', [Quality] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Quality").ToString) & "', [Mensure] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Mensure").ToString) & "', [Source] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Source").ToString) & "', [Place] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Place").ToString) & "', [Maker] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Maker").ToString) & "', [Color] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Color").ToString) & "', [Origin] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Origin").ToString) & "', [Style] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Style").ToString) & "', [Type1] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Type1").ToString) & "', [Type2] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Type2").ToString) & "', [Serial1] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Serial1").ToString) & "', [Serial2] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Serial2").ToString) & "', [NumType] = " & tDS.Tables("Stock_A").Rows(Y)("NumType").ToString & ", [DefType] = " & Change_To_String(CBool(tDS.Tables("Stock_A").Rows(Y)("DefType").ToString)) & ", [NumLow] = " & tDS.Tables("Stock_A").Rows(Y)("NumLow").ToString & ", [NumHigh] = " & tDS.Tables("Stock_A").Rows(Y)("NumHigh").ToString & ", [NH] = " & tDS.Tables("Stock_A").Rows(Y)("NH").ToString & ", [VAT] = " & tDS.Tables("Stock_A").Rows(Y)("VAT").ToString & ", [Gift] = " & tDS.Tables("Stock_A").Rows(Y)("Gift").ToString & ", [NumG] = " & tDS.Tables("Stock_A").Rows(Y)("NumG").ToString & ", [CodeG] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("CodeG").ToString) & "', [TypeG1] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("TypeG1").ToString) & "', [NumT] = " & tDS.Tables("Stock_A").Rows(Y)("NumT").ToString & ", [TypeG2] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("TypeG2").ToString) & "', [Money] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Money").ToString) & "', [RMoney] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("RMoney").ToString) & "', [NoTK] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("NoTK").ToString) & "', [NoTKE] = '" & SqlText(To_English(tDS.Tables("Stock_A").Rows(Y)("NoTK").ToString)) & "', [Pur06] = " & tDS.Tables("Stock_A").Rows(Y)("Pur06").ToString & ", [Pur16] = " & tDS.Tables("Stock_A").Rows(Y)("Pur16").ToString & ", [Sale01] = " & tDS.Tables("Stock_A").Rows(Y)("Sale01").ToString & ", [Sale02] = " & tDS.Tables("Stock_A").Rows(Y)("Sale02").ToString & ", [Sale03] = " & tDS.Tables("Stock_A").Rows(Y)("Sale03").ToString & ", [Sale04] = " & tDS.Tables("Stock_A").Rows(Y)("Sale04").ToString & ", [Sale05] = " & tDS.Tables("Stock_A").Rows(Y)("Sale05").ToString & ", [Sale06] = " & tDS.Tables("Stock_A").Rows(Y)("Sale06").ToString & ", [Sale11] = " & tDS.Tables("Stock_A").Rows(Y)("Sale11").ToString & ", [Sale12] = " & tDS.Tables("Stock_A").Rows(Y)("Sale12").ToString & ", [Sale13] = " & tDS.Tables("Stock_A").Rows(Y)("Sale13").ToString & ", [Sale14] = " & tDS.Tables("Stock_A").Rows(Y)("Sale14").ToString & ", [Sale15] = " & tDS.Tables("Stock_A").Rows(Y)("Sale15").ToString & ", [Sale16] = " & tDS.Tables("Stock_A").Rows(Y)("Sale16").ToString & ", [LSale1] = " & tDS.Tables("Stock_A").Rows(Y)("LSale1").ToString & ", [OSale1] = " & tDS.Tables("Stock_A").Rows(Y)("OSale1").ToString & ", [WSale1] = " & tDS.Tables("Stock_A").Rows(Y)("WSale1").ToString & ", [ASale1] = " & tDS.Tables("Stock_A").Rows(Y)("ASale1").ToString & ", [LSale2] = " & tDS.Tables("Stock_A").Rows(Y)("LSale2").ToString & ", [OSale2] = " & tDS.Tables("Stock_A").Rows(Y)("OSale2").ToString & ", [WSale2] = " & tDS.Tables("Stock_A").Rows(Y)("WSale2").ToString & ", [ASale2] = " & tDS.Tables("Stock_A").Rows(Y)("ASale2").ToString & ", [SolRet] = " & tDS.Tables("Stock_A").Rows(Y)("SolRet").ToString & ", [Note] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Note").ToString) & "', [SP] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y)("SP").ToString) & ", [UserName] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("UserName").ToString) & "', [LastDate] = '" & Format$(CDate(tDS.Tables("Stock_A").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "Stock_D"
                Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", NumRec & ", '" & SqlText(tDS.Tables("Stock_F").Rows(FoFo).Item("Code").ToString) & "', '" & SqlText(tDS.Tables("Stock_G").Rows(Y)("Code").ToString) & "', '" & Format$(CDate(tDS.Tables("Stock_F").Rows(FoFo).Item("Date").ToString), S_Date) & "', " & tDS.Tables("Stock_G").Rows(Y)("UPrice").ToString & ", '" & SqlText(tDS.Tables("Stock_F").Rows(FoFo).Item("Money").ToString) & "', " & tDS.Tables("Stock_F").Rows(FoFo).Item("SolM").ToString & ", '" & SqlText(tDS.Tables("Stock_G").Rows(Y)("Type").ToString) & "'")
            Case "Stock_F"
                ' Invoice header: NumRec is set to NumQ, which links the invoice to the voucher
                ' allocated just before it. The English-side columns NoInvE, TSaleE, TPayE and
                ' PayE are produced with To_English from their base columns.
                Data_UpDate("Stock_F", "[NumRec] = " & NumQ & ", [Date] = '" & Format$(CDate(tDS.Tables("Stock_F").Rows(Y)("Date").ToString), S_Date) & "', [NumB] = " & tDS.Tables("Stock_F").Rows(Y)("NumB").ToString & ", [NumInv] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("NumInv").ToString) & "', [NumOrder] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("NumOrder").ToString) & "', [CodeInv] = " & tDS.Tables("Stock_F").Rows(Y)("CodeInv").ToString & ", [NoInv] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("NoInv").ToString) & "', [NoInvE] = '" & SqlText(To_English(tDS.Tables("Stock_F").Rows(Y)("NoInv").ToString)) & "', [Total] = " & tDS.Tables("Stock_F").Rows(Y)("Total").ToString & ", [SolNet] = " & tDS.Tables("Stock_F").Rows(Y)("SolNet").ToString & ", [SolH] = " & tDS.Tables("Stock_F").Rows(Y)("SolH").ToString & ", [SolOther] = " & tDS.Tables("Stock_F").Rows(Y)("SolOther").ToString & ", [SolD] = " & tDS.Tables("Stock_F").Rows(Y)("SolD").ToString & ", [SolPay] = " & tDS.Tables("Stock_F").Rows(Y)("SolD").ToString & ", [SolRet] = " & tDS.Tables("Stock_F").Rows(Y)("SolRet").ToString & ", [MVAT] = " & tDS.Tables("Stock_F").Rows(Y)("MVAT").ToString & ", [Discount] = " & tDS.Tables("Stock_F").Rows(Y)("Discount").ToString & ", [Money] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("Money").ToString) & "', [RMoney] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("RMoney").ToString) & "', [SolM] = " & tDS.Tables("Stock_F").Rows(Y)("SolM").ToString & ", [NumCode] = " & tDS.Tables("Stock_F").Rows(Y)("NumCode").ToString & ", [Code] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("Code").ToString) & "', [Name] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("Name").ToString) & "', [NCustomer] = " & tDS.Tables("Stock_F").Rows(Y)("NCustomer").ToString & ", [CCode] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("CCode").ToString) & "', [Customer] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("Customer").ToString) & "', [TSale] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("TSale").ToString) & "', [TSaleE] = '" & SqlText(To_English(tDS.Tables("Stock_F").Rows(Y)("TSale").ToString)) & "', [TPay] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("TPay").ToString) & "', [TPayE] = '" & SqlText(To_English(tDS.Tables("Stock_F").Rows(Y)("TPay").ToString)) & "', [PayTime] = " & tDS.Tables("Stock_F").Rows(Y)("PayTime").ToString & ", [Note] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("Note").ToString) & "', [SalesMan] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("SalesMan").ToString) & "', [Audit] = " & Change_To_String(tDS.Tables("Stock_F").Rows(Y)("Audit").ToString) & ", [SP] = " & Change_To_String(tDS.Tables("Stock_F").Rows(Y)("SP").ToString) & ", [Send] = " & Change_To_String(tDS.Tables("Stock_F").Rows(Y)("Send").ToString) & ", [SSend] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("SSend").ToString) & "', [SSendE] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("SSendE").ToString) & "', [Pay] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("Pay").ToString) & "', [PayE] = '" & SqlText(To_English(tDS.Tables("Stock_F").Rows(Y)("Pay").ToString)) & "', [Payment] = " & tDS.Tables("Stock_F").Rows(Y)("Payment").ToString & ", [CPay] = " & tDS.Tables("Stock_F").Rows(Y)("CPay").ToString & ", [FPay] = '" & Format$(CDate(tDS.Tables("Stock_F").Rows(Y)("FPay").ToString), S_Date) & "', [UserName] = '" & SqlText(tDS.Tables("Stock_F").Rows(Y)("UserName").ToString) & "', [LastDate] = '" & Format$(CDate(tDS.Tables("Stock_F").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
        End Select
    End Sub

    ''' <summary>
    ''' Returns a path in C:\InBox\Temp with a random nine-digit name and no extension, drawing
    ''' again while a file of that name exists. The name runs from 100000000 to 999999998, because
    ''' the upper bound of Next is exclusive. The caller picks the file format from the original
    ''' name, so the missing extension does not change which branch runs.
    ''' </summary>
    Private Function Temp_Dest_FileName() As String
        Dim S As String = "", Yy As Random
        Yy = New Random
        S = Convert.ToString(Yy.Next(100000000, 999999999))
        While System.IO.File.Exists("C:\InBox\Temp\" & S)
            S = Convert.ToString(Yy.Next(100000000, 999999999))
        End While
        Return "C:\InBox\Temp\" & S
    End Function

    ''' <summary>
    ''' Runs with an import file already open and tDatabaseType set (1 for Access, 3 for SQLite).
    ''' Phase one copies each unposted sales invoice: it resolves account, customer and item codes
    ''' to destination numbers, allocates a voucher and an invoice, copies the lines and posts item
    ''' balances, then copies and posts the invoice's voucher lines. Phase two, for SQLite only,
    ''' copies standalone vouchers and links their lines to destination invoices by invoice number
    ''' text.
    ''' </summary>
    Private Sub Import_From_SalesMan()
        ' Errors never leave this routine: a failing statement is skipped and the loop goes on. A
        ' bad row therefore leaves a partly filled destination record instead of stopping the
        ' import, and the caller's Catch never sees the error.
        On Error Resume Next
        ' Clears the NumInv marker on every source ACC_E line, because the where clause is empty.
        ' The per-invoice remap further down only touches lines whose NumInv is still 0, so each
        ' line is remapped at most once.
        tData_UpDate("ACC_E", "[NumInv] = 0", "")
        ' Zeroes SolPay on every source invoice before any invoice is read.
        tData_UpDate("Stock_F", "[SolPay] = 0", "")
        '---------------------------------------------------- Stock_F, Stock_G, Stock_D----------
        If xLang = 0 Then
            ' Status text for xLang = 0; any other language gets the English text in the Else
            ' branch.
            FrmMain.SP7.Text = "جاري استيراد جداول فواتير المواد"
        Else
            FrmMain.SP7.Text = "Import Sale Invoices Tables ..."
        End If
        ' The two source formats mark unposted invoices differently: Access files by SP = False,
        ' and SQLite files by the text 'False' in Audit plus CodeInv = 0. Both queries order by
        ' Date, then Number, so destination numbers are allocated in date order.
        If tDatabaseType = 1 Then
            tRead_To_DataSet("Select * From Stock_F Where [SP] = False Order By [Date], [Number]", "Stock_F", tDS)
        Else
            tRead_To_DataSet("Select * From Stock_F Where [Audit] = 'False' And [CodeInv] = 0 Order By [Date], [Number]", "Stock_F", tDS)
        End If
        ' The bar advances one step per invoice; it is reset again for the voucher phase.
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_F").Rows.Count()
        FrmMain.Bar1.Value = 0
        Dim X As Integer, NuA As Integer
        Dim SolP As Double, ItemBalance As Double, TotG As Double
        Dim C As Integer, D As Integer, E As Integer, F As Integer, G As Integer, H As Integer
        For C = 0 To tDS.Tables("Stock_F").Rows.Count() - 1
            ' Resolves the account code to a destination ACC_A Number in E, and an empty code
            ' gives 0. When the code is unknown, a blank ACC_A record is allocated and filled from
            ' the source row with the same code, so later rows with that code find it and reuse
            ' it.
            If tDS.Tables("Stock_F").Rows(C).Item("Code").ToString <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(tDS.Tables("Stock_F").Rows(C).Item("Code").ToString) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 0 Then
                    E = Add_Rec_Empty(10, "ACC_A")
                    ' Reads the single import-file row with this code into tDS.ACC_A; Add_To_Data
                    ' copies it as row 0, and the table is cleared straight after.
                    tRead_To_DataSet("Select * From ACC_A Where [Code] = '" & SqlText(tDS.Tables("Stock_F").Rows(C).Item("Code").ToString) & "'", "ACC_A", tDS)
                    Add_To_Data(E, "ACC_A", 0)
                    tDS.Tables("ACC_A").Clear()
                Else
                    ' Number arrives as text and is converted implicitly to Integer when stored in
                    ' E.
                    E = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                End If
                ' Cleared in both branches, so the next lookup into the same table name starts
                ' empty.
                DS.Tables("ACC_A").Clear()
            Else
                E = 0
            End If
            ' Same lookup for the customer code, giving the destination ACC_B Number in F, or 0
            ' when the code is empty.
            If tDS.Tables("Stock_F").Rows(C).Item("CCode").ToString <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(tDS.Tables("Stock_F").Rows(C).Item("CCode").ToString) & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 0 Then
                    F = Add_Rec_Empty(19, "ACC_B")
                    tRead_To_DataSet("Select * From ACC_B Where [Code] = '" & SqlText(tDS.Tables("Stock_F").Rows(C).Item("CCode").ToString) & "'", "ACC_B", tDS)
                    Add_To_Data(F, "ACC_B", 0)
                    tDS.Tables("ACC_B").Clear()
                Else
                    F = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                End If
                DS.Tables("ACC_B").Clear()
            Else
                F = 0
            End If
            ' Per-invoice accumulators: SolP sums each line's TotG and ends up as the invoice's
            ' SolRet.
            ItemBalance = 0
            TotG = 0
            SolP = 0
            ' The voucher number is allocated before the invoice because Add_To_Data writes NumQ
            ' into the invoice's NumRec. The invoice number goes into the global t_NumInv, which
            ' Add_To_Data later writes into the voucher's NumInv.
            NumQ = Add_Rec_Empty(12, "ACC_D")
            t_NumInv = Add_Rec_Empty(13, "Stock_F")
            ' Copies source invoice C into the new record. The copy carries the source's NumCode
            ' and NCustomer, so both are overwritten right after with the destination numbers E
            ' and F.
            Add_To_Data(t_NumInv, "Stock_F", C)
            ' When Users_EmpChk(95) is True, the Audit value copied from the source stays;
            ' otherwise Audit is forced to True.
            If Users_EmpChk(95) = True Then
                Data_UpDate("Stock_F", "[NumCode] = " & E & ", [NCustomer] = " & F, " Where [Number] = " & t_NumInv)
            Else
                Data_UpDate("Stock_F", "[NumCode] = " & E & ", [NCustomer] = " & F & ", [Audit] = " & Change_To_String(True), " Where [Number] = " & t_NumInv)
            End If
            ' Lines are fetched by the source invoice's own Number, not the new one, and ordered
            ' by Num so they keep their sequence.
            tRead_To_DataSet("Select * From Stock_G Where [Number] = " & tDS.Tables("Stock_F").Rows(C).Item("Number").ToString & " Order By [Num]", "Stock_G", tDS)
            For D = 0 To tDS.Tables("Stock_G").Rows.Count - 1
                ' TotG is reset for each line and passed to the balance or gather routine.
                ' Whatever it holds afterwards becomes the line's SolRet and is added into SolP.
                TotG = 0
                ' The line name defaults to the source line's Name. It is replaced by the
                ' destination item's NameA only when that item already exists and its Group is not
                ' "*".
                CardG_Name = tDS.Tables("Stock_G").Rows(D).Item("Name").ToString
                ' Resolves the item code to a destination Stock_A Number in NuA, creating the item
                ' from the source card when it is missing; an empty code gives 0.
                If tDS.Tables("Stock_G").Rows(D).Item("Code").ToString <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Code").ToString) & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        NuA = Add_Rec_Empty(1, "Stock_A")
                        tRead_To_DataSet("Select * From Stock_A Where [Code] = '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Code").ToString) & "'", "Stock_A", tDS)
                        Add_To_Data(NuA, "Stock_A", 0)
                        tDS.Tables("Stock_A").Clear()
                    Else
                        NuA = DS.Tables("Stock_A").Rows(0).Item("Number").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("Group").ToString <> "*" Then CardG_Name = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    End If
                    DS.Tables("Stock_A").Clear()
                Else
                    NuA = 0
                End If
                ' An empty TypeE selects the balance path, and any other value selects the gather
                ' path. Users_Check(11) chooses between the plain and the 11 variants; the 11
                ' variants also take Serial and pass Type as a number through Val.
                If tDS.Tables("Stock_G").Rows(D).Item("TypeE").ToString = "" Then
                    If Val(tDS.Tables("Stock_F").Rows(C).Item("Total").ToString) <> 0 Then
                        ' Spreads the invoice's SolOther minus SolH over the lines in proportion
                        ' to each line's Total, rounded to Users_Digits. Example: line Total 200,
                        ' invoice Total 1000, SolOther 50 and SolH 10 give 200 × 40 / 1000 = 8. A
                        ' zero invoice Total gives 0 instead of dividing.
                        ItemBalance = Math.Round(Val(tDS.Tables("Stock_G").Rows(D).Item("Total").ToString) * (Val(tDS.Tables("Stock_F").Rows(C).Item("SolOther").ToString) - Val(tDS.Tables("Stock_F").Rows(C).Item("SolH").ToString)) / Val(tDS.Tables("Stock_F").Rows(C).Item("Total").ToString), Users_Digits)
                    Else
                        ItemBalance = 0
                    End If
                    If Users_Check(11) = True Then
                        ' t_NumInv and the source invoice date are passed, so the call works
                        ' against the destination invoice and not the source one.
                        Add_Items_Balance(tDS.Tables("Stock_F").Rows(C).Item("NoInv").ToString, tDS.Tables("Stock_F").Rows(C).Item("Money").ToString, Val(tDS.Tables("Stock_F").Rows(C).Item("SolM").ToString), ItemBalance, CBool(tDS.Tables("Stock_F").Rows(C).Item("Send").ToString), tDS.Tables("Stock_G").Rows(D).Item("Code").ToString, tDS.Tables("Stock_G").Rows(D).Item("Stock").ToString, tDS.Tables("Stock_G").Rows(D).Item("Mensure").ToString, tDS.Tables("Stock_G").Rows(D).Item("Color").ToString, tDS.Tables("Stock_G").Rows(D).Item("Type").ToString, Val(tDS.Tables("Stock_G").Rows(D).Item("Qty").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("UPrice").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("Total").ToString), TotG, t_NumInv, CDate(tDS.Tables("Stock_F").Rows(C).Item("Date").ToString))
                    Else
                        Add_Items_Balance11(tDS.Tables("Stock_F").Rows(C).Item("NoInv").ToString, tDS.Tables("Stock_F").Rows(C).Item("Money").ToString, Val(tDS.Tables("Stock_F").Rows(C).Item("SolM").ToString), ItemBalance, CBool(tDS.Tables("Stock_F").Rows(C).Item("Send").ToString), tDS.Tables("Stock_G").Rows(D).Item("Code").ToString, tDS.Tables("Stock_G").Rows(D).Item("Stock").ToString, tDS.Tables("Stock_G").Rows(D).Item("Mensure").ToString, tDS.Tables("Stock_G").Rows(D).Item("Color").ToString, Val(tDS.Tables("Stock_G").Rows(D).Item("Serial").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("Type").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("Qty").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("UPrice").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("Total").ToString), TotG, t_NumInv, CDate(tDS.Tables("Stock_F").Rows(C).Item("Date").ToString))
                    End If
                Else
                    If Users_Check(11) = True Then
                        ' The gather path passes False in place of an ItemBalance; the line's
                        ' NumCode and Gather are taken from the source line through CInt and
                        ' CBool.
                        Add_Items_Gather(t_NumInv, tDS.Tables("Stock_F").Rows(C).Item("NoInv").ToString, tDS.Tables("Stock_F").Rows(C).Item("Money").ToString, Val(tDS.Tables("Stock_F").Rows(C).Item("SolM").ToString), CBool(tDS.Tables("Stock_F").Rows(C).Item("Send").ToString), CInt(tDS.Tables("Stock_G").Rows(D).Item("NumCode").ToString), tDS.Tables("Stock_G").Rows(D).Item("Stock").ToString, tDS.Tables("Stock_G").Rows(D).Item("Mensure").ToString, tDS.Tables("Stock_G").Rows(D).Item("Color").ToString, tDS.Tables("Stock_G").Rows(D).Item("Type").ToString, Val(tDS.Tables("Stock_G").Rows(D).Item("Qty").ToString), CBool(tDS.Tables("Stock_G").Rows(D).Item("Gather").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("UPrice").ToString), False, CDate(tDS.Tables("Stock_F").Rows(C).Item("Date").ToString))
                    Else
                        Add_Items_Gather11(t_NumInv, tDS.Tables("Stock_F").Rows(C).Item("NoInv").ToString, tDS.Tables("Stock_F").Rows(C).Item("Money").ToString, Val(tDS.Tables("Stock_F").Rows(C).Item("SolM").ToString), CBool(tDS.Tables("Stock_F").Rows(C).Item("Send").ToString), CInt(tDS.Tables("Stock_G").Rows(D).Item("NumCode").ToString), tDS.Tables("Stock_G").Rows(D).Item("Stock").ToString, tDS.Tables("Stock_G").Rows(D).Item("Mensure").ToString, tDS.Tables("Stock_G").Rows(D).Item("Color").ToString, Val(tDS.Tables("Stock_G").Rows(D).Item("Serial").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("Type").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("Qty").ToString), CBool(tDS.Tables("Stock_G").Rows(D).Item("Gather").ToString), Val(tDS.Tables("Stock_G").Rows(D).Item("UPrice").ToString), False, CDate(tDS.Tables("Stock_F").Rows(C).Item("Date").ToString))
                    End If
                End If
                ' Destination line: Number is the new invoice, NumCode is the resolved item, Name
                ' is as chosen above, TypeE is written blank and SolRet is the rounded TotG. The
                ' other columns come straight from the source line.
                Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", t_NumInv & ", " & tDS.Tables("Stock_G").Rows(D).Item("Num").ToString & ", '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Stock").ToString) & "', '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("SGroup").ToString) & "', " & NuA & ", '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Code").ToString) & "', '" & SqlText(CardG_Name) & "', '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Serial").ToString) & "', '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("BarCode").ToString) & "', '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Note").ToString) & "', '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Mensure").ToString) & "', '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Color").ToString) & "', '" & Format$(CDate(tDS.Tables("Stock_G").Rows(D).Item("Date1").ToString), S_Date) & "', '" & Format$(CDate(tDS.Tables("Stock_G").Rows(D).Item("Date2").ToString), S_Date) & "', '" & SqlText(tDS.Tables("Stock_G").Rows(D).Item("Type").ToString) & "', '', " & tDS.Tables("Stock_G").Rows(D).Item("Discount").ToString & ", " & tDS.Tables("Stock_G").Rows(D).Item("VAT").ToString & ", " & tDS.Tables("Stock_G").Rows(D).Item("Qty").ToString & ", " & tDS.Tables("Stock_G").Rows(D).Item("UPrice").ToString & ", " & tDS.Tables("Stock_G").Rows(D).Item("Total").ToString & ", " & tDS.Tables("Stock_G").Rows(D).Item("TVAT").ToString & ", " & Math.Round(TotG, Users_Digits) & ", " & Change_To_String(CBool(tDS.Tables("Stock_G").Rows(D).Item("Gather").ToString)))
                ' FoFo must point at the current invoice before the Stock_D insert, which reads
                ' its header fields from Stock_F row FoFo.
                FoFo = C
                Add_To_Data(t_NumInv, "Stock_D", D)
                ' Rounded at each step. Example: three lines whose TotG are 1.5, 2 and 0 leave
                ' SolP at 3.5, which is written as the invoice's SolRet.
                SolP = Math.Round(SolP + TotG, Users_Digits)
            Next
            ' Cleared so the next invoice's line query does not add to these rows.
            tDS.Tables("Stock_G").Clear()
            Data_UpDate("Stock_F", "SolRet = " & Math.Round(SolP, Users_Digits), " Where [Number] = " & t_NumInv)
            ' Source voucher linked by the invoice's NumRec. If none exists, the voucher record
            ' NumQ allocated above keeps its blank values.
            tRead_To_DataSet("Select * From ACC_D Where [Number] = " & tDS.Tables("Stock_F").Rows(C).Item("NumRec").ToString, "ACC_D", tDS)
            If tDS.Tables("ACC_D").Rows.Count() > 0 Then
                ' Fills the new voucher; its NumInv becomes t_NumInv, the invoice just created.
                Add_To_Data(NumQ, "ACC_D", 0)
                ' In the source, remaps the Type 0 lines that point at this invoice: the old
                ' invoice Number moves to NumInv, and NumDoc takes the destination number.
                ' Example: source invoice 57 imported as 310 turns NumInv 0, NumDoc 57 into NumInv
                ' 57, NumDoc 310. The NumInv = 0 condition then stops that line matching again if
                ' a later source invoice has Number 310.
                tData_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & t_NumInv, " Where [Type] = 0 And [NumInv] = 0 And [NumDoc] = " & tDS.Tables("Stock_F").Rows(C).Item("Number").ToString)
                ' Read after the remap, so NumDoc in these rows already holds destination invoice
                ' numbers, and the payment links below point at the new invoice.
                tRead_To_DataSet("Select * From ACC_E Where [Number] = " & tDS.Tables("ACC_D").Rows(0).Item("Number").ToString & " Order By [Num]", "ACC_E", tDS)

                For X = 0 To tDS.Tables("ACC_E").Rows.Count() - 1
                    ' Same code resolution as for the invoice header, repeated for each voucher
                    ' line and reusing E and F.
                    If tDS.Tables("ACC_E").Rows(X).Item("Code").ToString <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("Code").ToString) & "'", "ACC_A", DS)
                        If DS.Tables("ACC_A").Rows.Count = 0 Then
                            E = Add_Rec_Empty(10, "ACC_A")
                            tRead_To_DataSet("Select * From ACC_A Where [Code] = '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("Code").ToString) & "'", "ACC_A", tDS)
                            Add_To_Data(E, "ACC_A", 0)
                            tDS.Tables("ACC_A").Clear()
                        Else
                            E = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("ACC_A").Clear()
                    Else
                        E = 0
                    End If
                    If tDS.Tables("ACC_E").Rows(X).Item("CCode").ToString <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("CCode").ToString) & "'", "ACC_B", DS)
                        If DS.Tables("ACC_B").Rows.Count = 0 Then
                            F = Add_Rec_Empty(19, "ACC_B")
                            tRead_To_DataSet("Select * From ACC_B Where [Code] = '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("CCode").ToString) & "'", "ACC_B", tDS)
                            Add_To_Data(F, "ACC_B", 0)
                            tDS.Tables("ACC_B").Clear()
                        Else
                            F = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("ACC_B").Clear()
                    Else
                        F = 0
                    End If
                    ' Inserts the line under the new voucher NumQ with the resolved NumCode and
                    ' NCustomer; NumInv and NumDoc are copied from the remapped source row.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & tDS.Tables("ACC_E").Rows(X).Item("Num").ToString & ", '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("Money").ToString) & "', '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("RMoney").ToString) & "', " & tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString & ", " & E & ", '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("Code").ToString) & "', '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("Name").ToString) & "', " & tDS.Tables("ACC_E").Rows(X).Item("Maden").ToString & ", " & tDS.Tables("ACC_E").Rows(X).Item("Daen").ToString & ", '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("Note").ToString) & "', " & Change_To_String(tDS.Tables("ACC_E").Rows(X).Item("Abeer").ToString) & ", '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("SNumInv").ToString) & "', " & tDS.Tables("ACC_E").Rows(X).Item("NumInv").ToString & ", '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("SNumDoc").ToString) & "', " & tDS.Tables("ACC_E").Rows(X).Item("NumDoc").ToString & ", " & tDS.Tables("ACC_E").Rows(X).Item("Type").ToString & ", " & F & ", '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("CCode").ToString) & "', '" & SqlText(tDS.Tables("ACC_E").Rows(X).Item("Customer").ToString) & "', '" & Format$(CDate(tDS.Tables("ACC_E").Rows(X).Item("Date").ToString), S_Date) & "'")
                    ' A line with Maden set never reaches the Daen branch, and a line with both at
                    ' zero posts nothing. A debit line posts True to its own account, False to the
                    ' voucher's CodeD account when NumCodeD is non-zero, and True to the customer
                    ' through Make_HR_A.
                    If Val(tDS.Tables("ACC_E").Rows(X).Item("Maden").ToString) <> 0 Then
                        Make_HR(Val(tDS.Tables("ACC_E").Rows(X).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(X).Item("Money").ToString, True, tDS.Tables("ACC_E").Rows(X).Item("Code").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(0).Item("Date").ToString))
                        ' The opposite entry goes to the voucher's own counter account, which is
                        ' why the flag is False here and True in the credit branch.
                        If Val(tDS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString) <> 0 Then
                            Make_HR(Val(tDS.Tables("ACC_E").Rows(X).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(X).Item("Money").ToString, False, tDS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(0).Item("Date").ToString))
                        End If
                        ' Tests the source line's NCustomer, not the resolved F, to decide whether
                        ' to post to the customer.
                        If Val(tDS.Tables("ACC_E").Rows(X).Item("NCustomer").ToString) <> 0 Then
                            Make_HR_A(Val(tDS.Tables("ACC_E").Rows(X).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(X).Item("Money").ToString, True, tDS.Tables("ACC_E").Rows(X).Item("CCode").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(0).Item("Date").ToString))
                        End If
                        If Val(tDS.Tables("ACC_E").Rows(X).Item("NumDoc").ToString) <> 0 Then
                            ' NumDoc here is the destination invoice number written by the remap.
                            ' A debit passes False, and the credit branch passes True.
                            Ins_To_Pay(Val(tDS.Tables("ACC_E").Rows(X).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(X).Item("Type").ToString), tDS.Tables("ACC_E").Rows(X).Item("NumDoc").ToString, False, Val(tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString), NumQ, tDS.Tables("ACC_E").Rows(X).Item("Date").ToString, tDS.Tables("ACC_E").Rows(X).Item("Code").ToString, tDS.Tables("ACC_E").Rows(X).Item("Name").ToString, E)
                        End If
                    Else
                        ' Credit line: the same four postings as a debit line, with every
                        ' True/False flag flipped.
                        If Val(tDS.Tables("ACC_E").Rows(X).Item("Daen").ToString) <> 0 Then
                            Make_HR(Val(tDS.Tables("ACC_E").Rows(X).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(X).Item("Money").ToString, False, tDS.Tables("ACC_E").Rows(X).Item("Code").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(0).Item("Date").ToString))
                            If Val(tDS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString) <> 0 Then
                                Make_HR(Val(tDS.Tables("ACC_E").Rows(X).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(X).Item("Money").ToString, True, tDS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(0).Item("Date").ToString))
                            End If
                            If Val(tDS.Tables("ACC_E").Rows(X).Item("NCustomer").ToString) <> 0 Then
                                Make_HR_A(Val(tDS.Tables("ACC_E").Rows(X).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(X).Item("Money").ToString, False, tDS.Tables("ACC_E").Rows(X).Item("CCode").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(0).Item("Date").ToString))
                            End If
                            If Val(tDS.Tables("ACC_E").Rows(X).Item("NumDoc").ToString) <> 0 Then
                                Ins_To_Pay(Val(tDS.Tables("ACC_E").Rows(X).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(X).Item("Type").ToString), tDS.Tables("ACC_E").Rows(X).Item("NumDoc").ToString, True, Val(tDS.Tables("ACC_E").Rows(X).Item("SolM").ToString), NumQ, tDS.Tables("ACC_E").Rows(X).Item("Date").ToString, tDS.Tables("ACC_E").Rows(X).Item("Code").ToString, tDS.Tables("ACC_E").Rows(X).Item("Name").ToString, E)
                            End If
                        End If
                    End If
                Next
                tDS.Tables("ACC_E").Clear()
            End If
            ' Cleared whether or not a voucher was found.
            tDS.Tables("ACC_D").Clear()
            ' Lets the form repaint and the progress bar move during the long loop.
            Application.DoEvents()
            FrmMain.Bar1.Value = FrmMain.Bar1.Value + 1
        Next
        ' Drops every source table before the voucher phase or the next file.
        tDS.Clear()
        '------------------------------------------------------------------------------------------
        If tDatabaseType = 3 Then
            If xLang = 0 Then
                FrmMain.SP7.Text = "جاري استيراد جداول السندات والإيصالات"
            Else
                FrmMain.SP7.Text = "Import Vouchers Tables ..."
            End If
            ' Unaudited vouchers with Code = 2, in date order and then number order.
            tRead_To_DataSet("Select * From ACC_D Where [Audit] = 'False' And [Code] = 2 Order By [Date], [Number]", "ACC_D", tDS)
            FrmMain.Bar1.Maximum = tDS.Tables("ACC_D").Rows.Count()
            FrmMain.Bar1.Value = 0
            ' The bar now counts vouchers instead of invoices.
            For G = 0 To tDS.Tables("ACC_D").Rows.Count() - 1
                ' Resolves the voucher's counter account CodeD to a destination ACC_A Number,
                ' which is stored as the new voucher's NumCodeD after the copy.
                If tDS.Tables("ACC_D").Rows(G).Item("CodeD").ToString <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(tDS.Tables("ACC_D").Rows(G).Item("CodeD").ToString) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        E = Add_Rec_Empty(10, "ACC_A")
                        tRead_To_DataSet("Select * From ACC_A Where [Code] = '" & SqlText(tDS.Tables("ACC_D").Rows(G).Item("CodeD").ToString) & "'", "ACC_A", tDS)
                        Add_To_Data(E, "ACC_A", 0)
                        tDS.Tables("ACC_A").Clear()
                    Else
                        E = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                    End If
                    DS.Tables("ACC_A").Clear()
                Else
                    E = 0
                End If
                ' Each source voucher gets a fresh destination ACC_D record.
                NumQ = Add_Rec_Empty(12, "ACC_D")
                ' Reset before Add_To_Data so the copied voucher's NumInv is 0; the lines below
                ' may then set t_NumInv to an invoice they find.
                t_NumInv = 0
                Add_To_Data(NumQ, "ACC_D", G)
                ' Overwrites the NumCodeD copied from the source with the destination number.
                Data_UpDate("ACC_D", "[NumCodeD] = " & E, " Where [Number] = " & NumQ)
                ' Lines are fetched by the source voucher's Number and kept in Num order.
                tRead_To_DataSet("Select * From ACC_E Where [Number] = " & tDS.Tables("ACC_D").Rows(G).Item("Number").ToString & " Order By [Num]", "ACC_E", tDS)
                For H = 0 To tDS.Tables("ACC_E").Rows.Count() - 1
                    If tDS.Tables("ACC_E").Rows(H).Item("Code").ToString <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("Code").ToString) & "'", "ACC_A", DS)
                        If DS.Tables("ACC_A").Rows.Count = 0 Then
                            E = Add_Rec_Empty(10, "ACC_A")
                            tRead_To_DataSet("Select * From ACC_A Where [Code] = '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("Code").ToString) & "'", "ACC_A", tDS)
                            Add_To_Data(E, "ACC_A", 0)
                            tDS.Tables("ACC_A").Clear()
                        Else
                            E = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("ACC_A").Clear()
                    Else
                        E = 0
                    End If
                    If tDS.Tables("ACC_E").Rows(H).Item("CCode").ToString <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("CCode").ToString) & "'", "ACC_B", DS)
                        If DS.Tables("ACC_B").Rows.Count = 0 Then
                            F = Add_Rec_Empty(19, "ACC_B")
                            tRead_To_DataSet("Select * From ACC_B Where [Code] = '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("CCode").ToString) & "'", "ACC_B", tDS)
                            Add_To_Data(F, "ACC_B", 0)
                            tDS.Tables("ACC_B").Clear()
                        Else
                            F = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("ACC_B").Clear()
                    Else
                        F = 0
                    End If
                    ' A line that carries invoice number text is linked by looking up the
                    ' destination invoice whose NumInv equals that text and whose CodeInv is 0. No
                    ' match gives 0, which skips the payment call below.
                    If tDS.Tables("ACC_E").Rows(H).Item("SNumDoc").ToString <> "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("SNumDoc").ToString) & "' And [CodeInv] = 0", "Stock_F", DS)
                        If DS.Tables("Stock_F").Rows.Count > 0 Then
                            t_NumInv = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
                        Else
                            t_NumInv = 0
                        End If
                        DS.Tables("Stock_F").Clear()
                    End If
                    ' Same insert as in phase one, except that NumDoc is the looked-up destination
                    ' invoice number t_NumInv rather than the source value.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & tDS.Tables("ACC_E").Rows(H).Item("Num").ToString & ", '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("Money").ToString) & "', '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("RMoney").ToString) & "', " & tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString & ", " & E & ", '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("Code").ToString) & "', '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("Name").ToString) & "', " & tDS.Tables("ACC_E").Rows(H).Item("Maden").ToString & ", " & tDS.Tables("ACC_E").Rows(H).Item("Daen").ToString & ", '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("Note").ToString) & "', " & Change_To_String(tDS.Tables("ACC_E").Rows(H).Item("Abeer").ToString) & ", '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("SNumInv").ToString) & "', " & tDS.Tables("ACC_E").Rows(H).Item("NumInv").ToString & ", '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("SNumDoc").ToString) & "', " & t_NumInv & ", " & tDS.Tables("ACC_E").Rows(H).Item("Type").ToString & ", " & F & ", '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("CCode").ToString) & "', '" & SqlText(tDS.Tables("ACC_E").Rows(H).Item("Customer").ToString) & "', '" & Format$(CDate(tDS.Tables("ACC_E").Rows(H).Item("Date").ToString), S_Date) & "'")
                    ' Same posting rules as phase one, using this voucher's CodeD and Date; the
                    ' payment link is recorded only when t_NumInv is non-zero.
                    If Val(tDS.Tables("ACC_E").Rows(H).Item("Maden").ToString) <> 0 Then
                        Make_HR(Val(tDS.Tables("ACC_E").Rows(H).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(H).Item("Money").ToString, True, tDS.Tables("ACC_E").Rows(H).Item("Code").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(G).Item("Date").ToString))
                        If Val(tDS.Tables("ACC_D").Rows(G).Item("NumCodeD").ToString) <> 0 Then
                            Make_HR(Val(tDS.Tables("ACC_E").Rows(H).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(H).Item("Money").ToString, False, tDS.Tables("ACC_D").Rows(G).Item("CodeD").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(G).Item("Date").ToString))
                        End If
                        If Val(tDS.Tables("ACC_E").Rows(H).Item("NCustomer").ToString) <> 0 Then
                            Make_HR_A(Val(tDS.Tables("ACC_E").Rows(H).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(H).Item("Money").ToString, True, tDS.Tables("ACC_E").Rows(H).Item("CCode").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(G).Item("Date").ToString))
                        End If
                        If t_NumInv <> 0 Then
                            Ins_To_Pay(Val(tDS.Tables("ACC_E").Rows(H).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(H).Item("Type").ToString), t_NumInv, False, Val(tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString), NumQ, tDS.Tables("ACC_E").Rows(H).Item("Date").ToString, tDS.Tables("ACC_E").Rows(H).Item("Code").ToString, tDS.Tables("ACC_E").Rows(H).Item("Name").ToString, E)
                        End If
                    Else
                        If Val(tDS.Tables("ACC_E").Rows(H).Item("Daen").ToString) <> 0 Then
                            Make_HR(Val(tDS.Tables("ACC_E").Rows(H).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(H).Item("Money").ToString, False, tDS.Tables("ACC_E").Rows(H).Item("Code").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(G).Item("Date").ToString))
                            If Val(tDS.Tables("ACC_D").Rows(G).Item("NumCodeD").ToString) <> 0 Then
                                Make_HR(Val(tDS.Tables("ACC_E").Rows(H).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(H).Item("Money").ToString, True, tDS.Tables("ACC_D").Rows(G).Item("CodeD").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(G).Item("Date").ToString))
                            End If
                            If Val(tDS.Tables("ACC_E").Rows(H).Item("NCustomer").ToString) <> 0 Then
                                Make_HR_A(Val(tDS.Tables("ACC_E").Rows(H).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(H).Item("Money").ToString, False, tDS.Tables("ACC_E").Rows(H).Item("CCode").ToString, NumQ, CDate(tDS.Tables("ACC_D").Rows(G).Item("Date").ToString))
                            End If
                            If t_NumInv <> 0 Then
                                Ins_To_Pay(Val(tDS.Tables("ACC_E").Rows(H).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(H).Item("Type").ToString), t_NumInv, True, Val(tDS.Tables("ACC_E").Rows(H).Item("SolM").ToString), NumQ, tDS.Tables("ACC_E").Rows(H).Item("Date").ToString, tDS.Tables("ACC_E").Rows(H).Item("Code").ToString, tDS.Tables("ACC_E").Rows(H).Item("Name").ToString, E)
                            End If
                        End If
                    End If
                Next
                ' Cleared so the next voucher's line query starts empty.
                tDS.Tables("ACC_E").Clear()
                Application.DoEvents()
                FrmMain.Bar1.Value = FrmMain.Bar1.Value + 1
            Next
            ' Clears the voucher phase tables before the next file.
            tDS.Clear()
        End If
    End Sub

    'C:\InBox
    '---------------------------------------------------------------------
    Public Sub Import_From_Al_Motawar()
        ' Entry point. After a Yes to LMessage(16), it imports every file in C:\InBox one at a
        ' time and shows a single success or error message for the whole batch. Answering No
        ' returns before any folder or file is touched.
        If MsgBox(LMessage(16), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.No Then Exit Sub
        With FrmMain
            .Bar1.Visible = True
            .Cursor = Cursors.WaitCursor
            Dim S As String, xD As String
            Dim Failed As Boolean = False
            Try
                ' Both folders are created on demand; the temporary copies go in the Temp
                ' subfolder.
                If System.IO.Directory.Exists("C:\InBox") = False Then System.IO.Directory.CreateDirectory("C:\InBox")
                If System.IO.Directory.Exists("C:\InBox\Temp") = False Then System.IO.Directory.CreateDirectory("C:\InBox\Temp")
                ' Work happens on a copy, and the file in InBox is deleted only when its import
                ' ran without an exception reaching this block.
                For Each S In System.IO.Directory.EnumerateFiles("C:\InBox")
                    xD = Temp_Dest_FileName()
                    Try
                        If IO.File.Exists(xD) = True Then IO.File.Delete(xD)
                        System.IO.File.Copy(S, xD)
                        ' The extension decides the format, compared without regard to case: .Bak
                        ' is opened as SQLite and .MDB through Jet OLEDB. tDatabaseType must be
                        ' set before Import_From_SalesMan, which picks its queries and whether to
                        ' run the voucher phase by it.
                        If String.Equals(System.IO.Path.GetExtension(S), ".Bak", StringComparison.OrdinalIgnoreCase) Then
                            FrmMain.OpenFileDialog1.FilterIndex = 3
                            ' The SQLite connection object is reused; only its connection string
                            ' changes to point at the temporary copy.
                            tSQLiteConnection.ConnectionString = "Data Source=" & xD & ";" & "Version=3;"
                            tSQLiteConnection.Open()
                            tDatabaseType = 3
                            ' The import runs only when Open left the connection open; the
                            ' connection is closed afterwards either way.
                            If tSQLiteConnection.State = ConnectionState.Open Then
                                Import_From_SalesMan()
                            End If
                            tSQLiteConnection.Close()
                            '-----------------------------------------------------
                        ElseIf String.Equals(System.IO.Path.GetExtension(S), ".MDB", StringComparison.OrdinalIgnoreCase) Then
                            FrmMain.OpenFileDialog1.FilterIndex = 1
                            ' A new OleDbConnection is created for each file, pointing at the
                            ' temporary copy.
                            tAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & xD & ";")
                            tAccessConnection.Open()
                            tDatabaseType = 1
                            If tAccessConnection.State = ConnectionState.Open Then
                                Import_From_SalesMan()
                            End If
                            tAccessConnection.Close()
                            '-----------------------------------------------------
                        End If
                        ' Reached for any extension, so files that are neither .Bak nor .MDB are
                        ' removed without being imported.
                        System.IO.File.Delete(S)
                    Catch ex As Exception
                        ' Marks the batch as failed and closes both connections so the next file
                        ' can open one again. The source file stays in InBox because its deletion
                        ' was skipped.
                        Failed = True
                        If tSQLiteConnection IsNot Nothing Then tSQLiteConnection.Close()
                        If tAccessConnection IsNot Nothing Then tAccessConnection.Close()
                    End Try
                    Try
                        ' The temporary copy is removed whether or not the import succeeded, and a
                        ' failure to delete it is ignored.
                        If IO.File.Exists(xD) = True Then IO.File.Delete(xD)
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
                ' Errors outside the per-file block, such as creating the folders or listing the
                ' files, also end in the error message.
                Failed = True
            End Try
            .Cursor = Cursors.Default
            ' Import_From_SalesMan swallows its own errors, so this reports failures of copying,
            ' opening, closing and deleting, not of individual rows.
            If Failed Then
                MessageBox.Show("حدث خطأ أثناء عملية الإستيراد", STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("تمت عملية الإستيراد بنجاح", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            .Bar1.Visible = False

            ' Restores the status text to NameData after the per-phase texts set during the
            ' import.
            .SP7.Text = NameData
        End With
    End Sub
End Module
