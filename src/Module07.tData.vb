Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite

''' <summary>
''' Writing the rows that Read_To_Memory holds to the export database (the t* connection that
''' tDatabaseType names: 0 and 2 SQL Server, 1 Access, 3 SQLite).
''' </summary>
Partial Module Module07

    ''' <summary>
    ''' The column of each slot of the memory arrays, in the order Read_To_Memory fills them.
    ''' </summary>
    Private Function Memory_Columns(ByVal S As String) As String()
        Select Case S
            Case "ACC_A"
                Return {"UUID", "Code", "Name", "CodeR", "NameR", "Mos", "NoName", "SNoName", "SNoNameE", "NameKh", "NameKhE", "Sol", "Money", "RMoney", "Kind", "KindE", "KindR", "Note", "Nationality", "Phone1", "Phone2", "Phone3", "Fax", "Identity", "EMail", "Web", "Addr1", "Addr2", "Addr3", "Addr4", "Addr5", "Addr6", "TSale", "TSaleE", "Discount", "Gift", "TPay", "TPayE", "Day", "PayPer", "SP", "UserName", "LastDate"}
            Case "ACC_B"
                Return {"UUID", "Code", "Name", "CodeR", "NameR", "Mos", "NoName", "SNoName", "FRased", "Money", "RMoney", "KindR", "Note", "Nationality", "Phone1", "Phone2", "Phone3", "Fax", "Identity", "Addr1", "Addr2", "Addr3", "Addr4", "Addr5", "Addr6", "Allow", "SP", "UserName", "LastDate"}
            Case "ACC_Z"
                Return {"UUID", "Ras", "UserName", "LastDate"}
            Case "Stock_A"
                Return {"UUID", "Code", "NameA", "NameE", "NoPec", "NoPecE", "Gather", "FileName", "GCode", "SGroup", "Quality", "Mensure", "Source", "Place", "Maker", "Color", "Origin", "Style", "Type1", "Type2", "Serial1", "Serial2", "NumType", "DefType", "NumLow", "NumHigh", "NH", "VAT", "Gift", "NumG", "CodeG", "TypeG1", "NumT", "TypeG2", "Money", "RMoney", "NoTK", "NoTKE", "Pur01", "Pur02", "Pur03", "Pur04", "Pur05", "Pur06", "Pur11", "Pur12", "Pur13", "Pur14", "Pur15", "Pur16", "PurF11", "PurF12", "PurF21", "PurF22", "Sale01", "Sale02", "Sale03", "Sale04", "Sale05", "Sale06", "Sale11", "Sale12", "Sale13", "Sale14", "Sale15", "Sale16", "LSale1", "OSale1", "WSale1", "ASale1", "LSale2", "OSale2", "WSale2", "ASale2", "Note", "SP", "UserName", "LastDate"}
            Case "Stock_B"
                Return {"B_UUID", "Code", "Stock", "Mensure", "Color", "Pur01", "Pur02", "Pur03", "Pur04", "Pur05", "Pur06", "Pur11", "Pur12", "Pur13", "Pur14", "Pur15", "Pur16", "PurF11", "PurF12", "PurF21", "PurF22", "Sale01", "Sale02", "Sale03", "Sale04", "Sale05", "Sale06", "Sale11", "Sale12", "Sale13", "Sale14", "Sale15", "Sale16", "LSale1", "OSale1", "WSale1", "ASale1", "LSale2", "OSale2", "WSale2", "ASale2"}
            Case "Stock_C"
                Return {"C_UUID", "NumCode", "Code", "Name", "Mensure", "Color", "Type", "Qty", "TPrice", "UPrice", "Total"}
            Case "Stock_D"
                Return {"NumInv", "CodeA", "CodeB", "Date", "UPrice", "Money", "SolM", "Type"}
            Case "Stock_F"
                Return {"UUID", "Date", "NumB", "NumOrder", "Total", "SolNet", "SolH", "SolOther", "SolD", "SolPay", "SolRet", "MVAT", "Discount", "Money", "RMoney", "SolM", "NumCode", "Code", "Name", "NCustomer", "CCode", "Customer", "TSale", "TSaleE", "TPay", "TPayE", "PayTime", "Note", "SalesMan", "Audit", "SP", "Send", "SSend", "Pay", "PayE", "Payment", "CPay", "FPay", "UserName", "LastDate"}
            Case "Stock_G"
                Return {"G_UUID", "Num", "Stock", "SGroup", "NumCode", "Code", "Name", "Serial", "BarCode", "Note", "Mensure", "Color", "Date1", "Date2", "Type", "TypeE", "Discount", "VAT", "Qty", "UPrice", "Total", "TVAT", "SolRet", "Gather"}
            Case "Stock_I"
                Return {"", "I_UUID", "Num", "SDesc", "Amount", "Note"}
            Case "Stock_V"
                Return {"UUID", "Code", "Name", "Note", "UserName", "LastDate"}
            Case "Stock_W"
                Return {"UUID", "Code", "Name", "Note", "UserName", "LastDate"}
            Case "ACC_C"
                Return {"Number", "Date", "TimeIn", "TimeOut", "Times", "Lat", "Lon", "NumRec", "CodeInv", "NoInv", "NoInvE", "SolNet", "Code", "Name", "SalesMan", "Note", "SSendE", "UUID"}
            Case "ACC_D"
                Return {"UUID", "Date", "NumB", "NumRec", "Maden", "Daen", "Betwen", "Money", "RMoney", "SolM", "NumCodeD", "CodeD", "NameD", "Note", "Abeer", "SP", "Audit", "Send", "SSend", "UserName", "LastDate"}
            Case "ACC_E"
                Return {"E_UUID", "Num", "Money", "RMoney", "SolM", "NumCode", "Code", "Name", "Maden", "Daen", "Note", "Abeer", "SNumInv", "NumInv", "SNumDoc", "NumDoc", "Type", "NCustomer", "CCode", "Customer", "Date"}
            Case "ACC_K"
                Return {"UUID", "NumB", "Type", "FDate", "TDate", "PDate", "RDate", "EnDate", "EmDate", "NumRec2", "NumRec3", "NumRec4", "NumRec5", "Amount", "SolPay", "Money", "RMoney", "SolM", "NumCode1", "Code1", "Name1", "NumCode2", "Code2", "Name2", "NumCode3", "Code3", "Name3", "NCustomer", "CCode", "Customer", "Note", "TypeInv", "NumInv", "SNumInv", "Audit", "SP", "Send", "SSend", "SSendE", "SPay", "SPayE", "UserName", "LastDate", "SAmount"}
            Case "ACC_S"
                Return {"UUID", "Date", "NumB", "CodeInv", "Total", "NDoc", "Money", "RMoney", "SolM", "NumCode1", "Code1", "Name1", "NumCode2", "Code2", "Name2", "Note", "Audit", "SP", "Send", "SSend", "UserName", "LastDate"}
            Case "ACC_T"
                Return {"T_UUID", "Num", "NumK", "NumDoc", "Amount", "Note"}
            Case "ACC_X"
                Return {"UUID", "Note", "UserName", "LastDate"}
            Case "ACC_Y"
                Return {"UUID", "Money", "RMoney", "PMoney", "SolM", "SolN", "SolO", "UserName", "LastDate"}
            Case "Constants"
                Dim ColsC(94) As String
                For id As Integer = 0 To 94
                    ColsC(id) = If(id >= 0 And id <= 39, "Check" & id, "")
                Next
                Array.Copy(New String() {"Stock", "SGroup", "Kind", "Money", "SalePrice", "SalePriceE", "PurPrice", "PurPriceE", "Code1", "Name1", "Code2", "Name2", "Code3", "Name3", "Code4", "Name4", "Code5", "Name5", "Code6", "Name6", "Code7", "Name7", "Code8", "Name8", "Code9", "Name9", "Code10", "Name10", "Code11", "Name11", "Code12", "Name12", "Code13", "Name13", "Code14", "Name14", "NumCode1", "NumCode2", "NumCode3", "NumCode4", "NumCode5", "NumCode6", "NumCode7", "NumCode8", "NumCode9", "NumCode10", "NumCode11", "NumCode12", "NumCode13", "NumCode14", "Title1", "Title2", "Title3", "Digits", "SDataBase"}, 0, ColsC, 40, 55)
                Return ColsC
            Case "Emp_A"
                Return {"UUID", "Date", "Hour1", "Hour2", "Times", "Hours", "Times1", "Hours1", "Times2", "Hours2", "Shift", "NCustomer", "CCode", "Customer", "Note", "UserName", "LastDate"}
            Case "Emp_B"
                Return {"UUID", "Date", "NumRec1", "NumRec2", "NoInv", "SQty", "SMonth", "SWeek", "SYear", "SSum", "SPaid", "NumCode1", "Code1", "Name1", "NumCode2", "Code2", "Name2", "Code3", "Name3", "Note", "UserName", "LastDate"}
            Case "Emp_C"
                Return {"C_UUID", "NumP", "Money", "RMoney", "SolM", "NCustomer", "CCode", "Customer", "SRate", "SHour", "SPaid", "Wages", "Extra", "Rased1", "Rased2", "Note"}
            Case "Emp_S"
                Return {"UUID", "Shift", "Hour1", "Hour2", "Times", "Hours", "Rate1", "Rate2", "Note", "UserName", "LastDate"}
            Case "Emp_Users"
                Dim ColsE(100) As String
                For id As Integer = 0 To 100
                    ColsE(id) = If(id >= 1 And id <= 100, "U" & id, "")
                Next
                Return ColsE
            Case "Employee"
                Return {"UUID", "Code", "Mos", "NameA", "NameE", "Salary", "JobType", "Nationality", "PassportNo", "IDNumber", "ResidentFileNo", "JoiningDate", "LeavingDate", "PassportIssueDate", "PassportExpiryDate", "ResidentIssueDate", "ResidentExpiryDate", "IDIssueDate", "IDExpiryDate", "Notes", "Text01", "Text02", "Text03", "Text04", "Text05", "Text06", "Text07", "Text08", "Text09", "Text10", "UserName", "LastDate"}
            Case "List"
                Return {"", "Table_Number", "Serial_Number", "Field_Name", "Field_Caption1", "Field_Caption2", "Field_Width", "Def_Field_Caption2", "Def_Field_Width", "Field_Type"}
            Case "Others"
                Return {"", "Text01", "Text02", "Text03", "Text04", "Text05", "Text06", "Text07", "Text08", "Text09", "Text10", "Text11", "Text12", "Text13", "Text14", "Text15", "Text16", "Text17", "Text18", "Text19", "Text20"}
            Case "Panel"
                Return {"", "SDesc", "Type", "Alert", "SAlert", "Date"}
            Case "Phones"
                Return {"UUID", "Code", "FirstName", "LastName", "Father", "Mother", "Palce", "Birthday", "DateBegin", "DateEnd", "Nationality", "Phone1", "Phone2", "Phone3", "Fax", "EMail", "Web", "Addr1", "Addr2", "Addr3", "Addr4", "Addr5", "Addr6", "Job", "Mark", "ByName", "Note", "UserName", "LastDate"}
            Case "Stock_H"
                Return {"H_UUID", "InvTypeName", "InvTypeCode", "SUUDI", "InvoiceHash", "PIH", "QRCode", "SingedXML", "EncodedInvoice", "SingedXMLFileName", "Uploaded", "DateUpload", "TimeUpload", "Others1", "Others2", "Others3", "Others4", "Others5"}
            Case "Stock_J"
                Return {"", "NumInv", "NumDoc", "NumCode", "Code", "CCode", "Date", "Payment", "Note"}
            Case "Stock_L"
                Return {"UUID", "Date", "NumB", "Total", "SolNet", "SolH", "SolD", "Discount", "Money", "RMoney", "SolM", "NumCode", "Code", "Name", "CCode", "Customer", "Note", "SalesMan", "Audit", "SP", "Send", "SSend", "UserName", "LastDate"}
            Case "Stock_M"
                Return {"M_UUID", "Num", "Name", "Qty", "UPrice", "Total", "Note"}
            Case "Users"
                Dim ColsU(173) As String
                For id As Integer = 0 To 173
                    ColsU(id) = If(id >= 1 And id <= 169, "U" & id, "")
                Next
                Array.Copy(New String() {"UserName", "PassWord", "Net", "Code"}, 0, ColsU, 170, 4)
                Return ColsU
        End Select
        Return Nothing
    End Function

    Private Function Memory_Values(ByVal S As String) As Object()
        Select Case S
            Case "ACC_A" : Return ACC_A
            Case "ACC_B" : Return ACC_B
            Case "ACC_Z" : Return ACC_Z
            Case "Stock_A" : Return Stock_A
            Case "Stock_B" : Return Stock_B
            Case "Stock_C" : Return Stock_C
            Case "Stock_D" : Return Stock_D
            Case "Stock_F" : Return Stock_F
            Case "Stock_G" : Return Stock_G
            Case "Stock_I" : Return Stock_I
            Case "Stock_V" : Return Stock_V
            Case "Stock_W" : Return Stock_W
            Case "ACC_C" : Return ACC_C
            Case "ACC_D" : Return ACC_D
            Case "ACC_E" : Return ACC_E
            Case "ACC_K" : Return ACC_K
            Case "ACC_S" : Return ACC_S
            Case "ACC_T" : Return ACC_T
            Case "ACC_X" : Return ACC_X
            Case "ACC_Y" : Return ACC_Y
            Case "Constants" : Return Constants
            Case "Emp_A" : Return Emp_A
            Case "Emp_B" : Return Emp_B
            Case "Emp_C" : Return Emp_C
            Case "Emp_S" : Return Emp_S
            Case "Emp_Users" : Return Emp_Users
            Case "Employee" : Return Employee
            Case "List" : Return Lists
            Case "Others" : Return Others
            Case "Panel" : Return Panels
            Case "Phones" : Return Phones
            Case "Stock_H" : Return Stock_H
            Case "Stock_J" : Return Stock_J
            Case "Stock_L" : Return Stock_L
            Case "Stock_M" : Return Stock_M
            Case "Users" : Return Users
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs one statement with ? marks on the export database, the values in order.
    ''' </summary>
    Private Sub tExecute(ByVal SQL As String, ByVal Values As List(Of Object))
        Dim TryAgain As Boolean = True
        Count_Check_Connection = 0
        While TryAgain
            Try
                If tDatabaseType = 1 Then
                    Using C As New OleDbCommand(SQL, tAccessConnection)
                        C.CommandTimeout = 1000
                        For Each V As Object In Values
                            C.Parameters.AddWithValue("?", If(V, DBNull.Value))
                        Next
                        C.ExecuteNonQuery()
                    End Using
                ElseIf tDatabaseType = 3 Then
                    Using C As New SQLiteCommand(SQL, tSQLiteConnection)
                        C.CommandTimeout = 1000
                        For Each V As Object In Values
                            C.Parameters.AddWithValue(Nothing, If(V, DBNull.Value))
                        Next
                        C.ExecuteNonQuery()
                    End Using
                Else
                    Dim Parts() As String = SQL.Split("?"c)
                    Dim SB As New System.Text.StringBuilder(Parts(0))
                    For I As Integer = 1 To Parts.Length - 1
                        SB.Append("@P" & (I - 1)).Append(Parts(I))
                    Next
                    Using C As New SqlCommand(SB.ToString, tGSQLConnection)
                        C.CommandTimeout = 1000
                        For I As Integer = 0 To Values.Count - 1
                            C.Parameters.AddWithValue("@P" & I, If(Values(I), DBNull.Value))
                        Next
                        C.ExecuteNonQuery()
                    End Using
                End If
                TryAgain = False
            Catch ex As Exception
                TryAgain = Check_tConnection()
                If TryAgain = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    TryAgain = False
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Adds an empty row carrying UUID to STable of the export database, with False in the flag
    ''' columns the table requires. TableCode names the table kind as for Add_Empty_Rec.
    ''' </summary>
    Public Sub tAdd_Empty_Rec(ByVal TableCode As Integer, ByVal STable As String, ByVal UUID As String)
        Dim Flags() As String
        Select Case STable
            Case "ACC_A" : Flags = {"NoName", "Gift", "SP", "Tools"}
            Case "ACC_B" : Flags = {"NoName", "SP"}
            Case "Stock_A" : Flags = {"Gather", "DefType", "SP"}
            Case "Stock_F" : Flags = {"Audit", "SP", "Send"}
            Case Else : Flags = {}
        End Select
        Dim Names As String = "[UUID]", Marks As String = "?"
        Dim Values As New List(Of Object) From {UUID}
        For Each F As String In Flags
            Names &= ", [" & F & "]"
            Marks &= ", ?"
            Values.Add(False)
        Next
        tExecute("Insert Into [" & STable & "] (" & Names & ") Values (" & Marks & ")", Values)
    End Sub

    ''' <summary>
    ''' Writes the row of table S that Read_To_Memory holds to the export database: a card or
    ''' invoice header fills the empty row tAdd_Empty_Rec made for UUID (an invoice also takes the
    ''' number, type and link that the export loop keeps in NumInv, NumQ, CodeInv, NoInv and
    ''' NoInvE), a line of prices, parts, items or extras is added as a new row.
    ''' </summary>
    Public Sub Add_To_tData(ByVal UUID As String, ByVal S As String)
        Dim Columns() As String = Memory_Columns(S)
        Dim Memory() As Object = Memory_Values(S)
        If Columns Is Nothing Or Memory Is Nothing Then Exit Sub

        Dim Names As New List(Of String), Values As New List(Of Object)
        For I As Integer = 0 To Columns.Length - 1
            If Columns(I) <> "" And I <= Memory.Length - 1 Then
                Names.Add(Columns(I))
                Values.Add(Memory(I))
            End If
        Next

        If Columns(0) = "UUID" Then
            ' The header row already exists; its UUID stays as the key.
            Names.RemoveAt(0) : Values.RemoveAt(0)
            If S = "Stock_F" Then
                Names.AddRange({"NumInv", "NumRec", "CodeInv", "NoInv", "NoInvE"})
                Values.AddRange({NumInv, NumQ, CodeInv, NoInv, NoInvE})
            End If
            Values.Add(UUID)
            tExecute("Update [" & S & "] Set " & String.Join(", ", Names.Select(Function(N) "[" & N & "] = ?")) & " Where [UUID] = ?", Values)
        Else
            tExecute("Insert Into [" & S & "] (" & String.Join(", ", Names.Select(Function(N) "[" & N & "]")) & ") Values (" & String.Join(", ", Names.Select(Function(N) "?")) & ")", Values)
        End If
    End Sub

End Module
