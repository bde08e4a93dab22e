Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' Shared record helpers that the forms call by their older names: empty records that a form
''' fills afterwards by UUID or Number, and plain insert/update/delete on the open company
''' database.
''' </summary>
Module MdlGeneral

    ''' <summary>
    ''' Table layouts that Add_Empty_Rec and Add_Rec_Empty are told to create. Users, Constants (the
    ''' Others table), CST_constants (the Constants table) and Emp_Users are named by the settings
    ''' screen; the others follow the numbers the forms pass.
    ''' </summary>
    Public Enum Tables
        Stock_A = 1
        Users = 2
        ACC_K = 3
        CST_constants = 4
        ACC_S = 5
        Constants = 6
        Emp_A = 7
        Phones = 8
        ACC_Z = 9
        ACC_A = 10
        Emp_S = 11
        ACC_D = 12
        Stock_F = 13
        Stock_L = 14
        Emp_Users = 15
        ACC_Y = 16
        Stock_W = 17
        ACC_X = 18
        ACC_B = 19
        Emp_B = 20
        Employee = 21
        ACC_D_Doc = 25
        Stock_F_Doc = 26
        Employee_Card = 27
    End Enum

    ''' <summary>
    ''' DatabaseType codes as MdlConnection lists them (0 SQL Server by name or IP, 1 Access, 2 SQL
    ''' Server by file).
    ''' </summary>
    Public Enum ENM
        SqlServer = 0
        Access = 1
        SqlServerFile = 2
    End Enum

    Public Enum DatabaseTypeEnum
        SqlServer = 0
        Access = 1
        SqlServerFile = 2
    End Enum

    ''' <summary>
    ''' The list screen that uses this writes Jet's bare True when DatabaseType = MsSql and the
    ''' quoted 'True' with N'' literals otherwise, so MsSql stands for the Access code 1.
    ''' </summary>
    Public Enum DatabaseTypes
        MsSql = 1
    End Enum

    ''' <summary>
    ''' Doc_Rec.TableType: the card kind a document line points to (0 account, 1 salary, 2
    ''' passport), the same numbers the document screen tests directly.
    ''' </summary>
    Public Enum TableEnum
        Sanad = 0
        Salary = 1
        Passport = 2
    End Enum

    ''' <summary>
    ''' Slots of POS_Rec.Check (the point-of-sale template flags) by meaning, as the English screen
    ''' indexes them.
    ''' </summary>
    Public Enum PSCheck
        GMony = 2
        Open = 4
        Price = 8
        Qty = 9
        Past = 10
        Copy = 11
        RMoney = 13
        Free_Item = 14
        Shift3 = 18
        Shift5 = 20
        Bar = 23
        Def_RMoney = 28
        Send = 30
        Def_Qty = 35
        Check_Qty = 37
        Save_Qty = 38
        Shift4 = 39
        Shift6 = 40
        Shift7 = 41
        Shift8 = 42
        Shift9 = 43
        Shift10 = 44
        Shift11 = 45
        Shift12 = 46
        MVAT = 47
        Shift13 = 48
        Shift14 = 49
    End Enum

    ''' <summary>Slots of New_Inv_Rec.Check (the invoice template flags).</summary>
    Public Enum NCheck
        Def_RMoney = 13
        RMoney = 14
        Send = 15
        Def_Send = 26
        Def_Qty = 27
        Shift5 = 29
        Save_Qty = 30
    End Enum

    ''' <summary>Slots of Users_CheckL (the user's rights) used by the point-of-sale screen.</summary>
    Public Enum LCheck
        Permission_Field_Status = 0
        NEW_SALES_INVOICE = 103
        CANCEL_OPEN_OPERATION = 104
        PRINT_TO_PDF = 105
        SHOW_IMPORT_TOOL = 106
        OPEN_DRAWER_CASH_PAYMENT = 110
    End Enum

    ''' <summary>Slots of Users_Check (the general settings) used by the point-of-sale screen.</summary>
    Public Enum UCheck
        GQty = 11
        Open = 29
        DPole = 37
    End Enum

    ''' <summary>Slots of Users_EmpChk used by the point-of-sale screen.</summary>
    Public Enum PSEmp
        IsAccounts = 53
        SalesAdminstrator = 73
    End Enum

    ' VB6 key and message-box constants the older screens still use.
    Public Const vbKeyReturn As Integer = Keys.Return
    Public Const vbKeyEscape As Integer = Keys.Escape
    Public Const vbKeyUp As Integer = Keys.Up
    Public Const vbKeyDown As Integer = Keys.Down
    Public Const vbKeyF2 As Integer = Keys.F2
    Public Const vbKeyF3 As Integer = Keys.F3
    Public Const vbKeyF4 As Integer = Keys.F4
    Public Const vbKeyF8 As Integer = Keys.F8
    Public Const vbRightAlign As MsgBoxStyle = MsgBoxStyle.MsgBoxRight

    ' ADODB ObjectStateEnum: the connection is open.
    Public Const adStateOpen As Integer = 1

    ''' <summary>
    ''' Edition flag like ELVIZA22: this edition does not unlock the synchronisation delete/new
    ''' buttons or the zero-amount override that test it.
    ''' </summary>
    Public ReadOnly SAMER22 As Boolean = False

#Region "Empty records"
    ''' <summary>
    ''' The NOT NULL flag columns (bit, no default) of a company table, from the CREATE TABLE
    ''' statements of Module03. An inserted row must give each of them a value.
    ''' </summary>
    Private Function Required_Flags(ByVal STable As String) As String()
        Dim L As New List(Of String)
        Select Case STable.ToUpperInvariant()
            Case "ACC_A" : L.AddRange({"NoName", "Gift", "SP", "Tools"})
            Case "ACC_B" : L.AddRange({"NoName", "SP"})
            Case "ACC_D" : L.AddRange({"Abeer", "SP", "Audit", "Send"})
            Case "ACC_E" : L.Add("Abeer")
            Case "ACC_K" : L.AddRange({"Part1", "Audit", "SP", "Send"})
            Case "ACC_S" : L.AddRange({"Audit", "SP", "Send"})
            Case "CONSTANTS"
                For I As Integer = 0 To 39
                    L.Add("Check" & I)
                Next
            Case "EMP_A" : L.Add("Audit")
            Case "EMP_USERS"
                For I As Integer = 1 To 100
                    L.Add("U" & I)
                Next
            Case "STOCK_A" : L.AddRange({"Gather", "DefType", "SP"})
            Case "STOCK_F", "STOCK_L" : L.AddRange({"Audit", "SP", "Send"})
            Case "STOCK_G" : L.Add("Gather")
            Case "USERS"
                L.AddRange({"Net", "Code"})
                For I As Integer = 1 To 169
                    L.Add("U" & I)
                Next
        End Select
        Return L.ToArray()
    End Function

    ''' <summary>
    ''' Adds one empty row to STable (a table of the kind TableCode names) on the open company
    ''' database, or on the history database while OpenHistory is set, and returns its Number. The
    ''' row carries UUID and False in every required flag column, but for a user's rights (Users'
    ''' Code and U1-U169, Emp_Users' U1-U100), which start True: the one user that "new database
    ''' file" makes (FrmNewA/FrmNewE) is the file's owner, and FrmCNA2/FrmCNE2 set the rights of a
    ''' user they add as they save it. The caller then fills the row with
    ''' DataUpDate/Data_UpDate by UUID or Number. An empty UUID gets a new one (New_UUID), a given
    ''' UUID is kept, so an invoice and its voucher header can share one. A table that has a CodeInv
    ''' column (Stock_F, ACC_S, ACC_C) gets the CodeInv given: what runs before the caller fills the
    ''' row reads it (Ins_To_Pay, from a POS sale's payment lines). With HistoryVer the insert is
    ''' written to the history under MasterKey1, MasterKey2 and CodeInv, as DataInsert does.
    ''' </summary>
    Public Function Add_Empty_Rec(ByVal TableCode As Integer, ByVal STable As String, ByVal CodeInv As Integer, ByVal MasterKey1 As String, Optional ByVal MasterKey2 As String = "", Optional ByRef UUID As String = "") As Integer
        If UUID = "" Then UUID = New_UUID(STable)

        Dim Fields() As String = Required_Flags(STable)
        Dim Values As New List(Of Object)
        Dim Fields_Name As String = "[UUID]"
        Dim Fields_Value As String = "'" & Replace(UUID, "'", "''") & "'"
        For Each F As String In Fields
            Fields_Name &= ", [" & F & "]"
            Fields_Value &= ", " & Change_To_String(Is_Right(STable, F))
            Values.Add(Is_Right(STable, F))
        Next
        Select Case STable.ToUpperInvariant()
            Case "STOCK_F", "ACC_S", "ACC_C"
                Fields = Fields.Concat({"CodeInv"}).ToArray()
                Fields_Name &= ", [CodeInv]"
                Fields_Value &= ", " & CodeInv
                Values.Add(CodeInv)
            Case "ACC_A"
                ' An account holds the day it is made, as the account card (MenuA01) starts its date.
                Fields = Fields.Concat({"Date"}).ToArray()
                Fields_Name &= ", [Date]"
                Fields_Value &= ", '" & Format(Now.Date, S_Date) & "'"
                Values.Add(Now.Date)
            Case "ACC_Z"
                ' A representative holds its name (Ras), by which the employee card then stamps the row.
                Fields = Fields.Concat({"Ras"}).ToArray()
                Fields_Name &= ", [Ras]"
                Fields_Value &= ", '" & Replace(MasterKey1, "'", "''") & "'"
                Values.Add(MasterKey1)
        End Select

        Dim ID As Integer = Insert_Empty_Row(STable, UUID, Fields, Values.ToArray())
        ' An item (Stock_A) gets its Stock_B row too: StockAB joins the two on B_UUID, and the item
        ' card then fills that row by B_UUID.
        If UCase(STable) = "STOCK_A" Then Insert_Stock_B(UUID)

        If HistoryVer = True And OpenHistory = False Then Save_To_History(STable, "Insert Into " & STable & " (" & Fields_Name & ") Values (" & Fields_Value & ")", "Insert", MasterKey1, MasterKey2, CodeInv, False)

        Return ID
    End Function

    Private Sub Insert_Stock_B(ByVal UUID As String)
        If DatabaseType = DatabaseTypeEnum.Access Then
            Using C As New OleDbCommand("Insert Into [Stock_B] ([B_UUID]) Values (?)", If(OpenHistory, His_AccessConnection, AccessConnection))
                C.Parameters.AddWithValue("?", UUID)
                C.ExecuteNonQuery()
            End Using
        Else
            Using C As New SqlCommand("Insert Into [Stock_B] ([B_UUID]) Values (@P0)", If(OpenHistory, His_GSQLConnection, GSQLConnection))
                C.Parameters.AddWithValue("@P0", UUID)
                C.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ' True for a right of a user row (see Add_Empty_Rec); Users' Net flag is the session lock that
    ' Open_Net waits on and stays False.
    Private Function Is_Right(ByVal STable As String, ByVal Field As String) As Boolean
        Return (UCase(STable) = "USERS" Or UCase(STable) = "EMP_USERS") And Field <> "Net"
    End Function

    ''' <summary>
    ''' The older form of Add_Empty_Rec: adds an empty row with a new UUID and returns its Number,
    ''' which the caller then updates with Data_UpDate ... Where [Number] = ...
    ''' </summary>
    Public Function Add_Rec_Empty(ByVal TableCode As Integer, ByVal STable As String) As Integer
        Dim UUID As String = ""
        Return Add_Empty_Rec(TableCode, STable, 0, "", "", UUID)
    End Function

    ''' <summary>
    ''' Inserts the empty row with its values as parameters and returns the new identity, retrying
    ''' once on a broken connection like DataInsert.
    ''' </summary>
    Private Function Insert_Empty_Row(ByVal STable As String, ByVal UUID As String, ByVal Fields() As String, ByVal Values() As Object) As Integer
        Dim Fields_Name As String = "[UUID]"
        For Each F As String In Fields
            Fields_Name &= ", [" & F & "]"
        Next

        Dim RunLoop As Boolean = True
        Dim ID As Integer = 0
        Count_Check_Connection = 0
        While (RunLoop)
            Try
                If DatabaseType = DatabaseTypeEnum.Access Then
                    Dim Cn As OleDbConnection = If(OpenHistory, His_AccessConnection, AccessConnection)
                    Dim Marks As String = "?"
                    For I As Integer = 1 To Fields.Length
                        Marks &= ", ?"
                    Next
                    Using C As New OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Marks & ")", Cn)
                        C.CommandTimeout = 1000
                        C.Parameters.AddWithValue("?", UUID)
                        For I As Integer = 0 To Fields.Length - 1
                            C.Parameters.AddWithValue("?", Values(I))
                        Next
                        C.ExecuteNonQuery()
                    End Using
                    Using C As New OleDbCommand("SELECT @@IDENTITY", Cn)
                        ID = CInt(C.ExecuteScalar)
                    End Using
                Else
                    Dim Cn As SqlConnection = If(OpenHistory, His_GSQLConnection, GSQLConnection)
                    Dim Marks As String = "@P0"
                    For I As Integer = 1 To Fields.Length
                        Marks &= ", @P" & I
                    Next
                    Using C As New SqlCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Marks & "); SELECT SCOPE_IDENTITY()", Cn)
                        C.CommandTimeout = 1000
                        C.Parameters.AddWithValue("@P0", UUID)
                        For I As Integer = 0 To Fields.Length - 1
                            C.Parameters.AddWithValue("@P" & (I + 1), Values(I))
                        Next
                        ID = CInt(C.ExecuteScalar)
                    End Using
                End If
                RunLoop = False
            Catch ex As Exception
                If OpenHistory = True Then RunLoop = Check_His_Connection() Else RunLoop = Check_Connection()
                If RunLoop = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, , STitle)
                    Close_All_Forms_And_Return()
                    RunLoop = False
                End If
            End Try
        End While
        Return ID
    End Function
#End Region

#Region "Data_Insert / Data_UpDate / Data_Delete"
    ''' <summary>
    ''' Inserts the row the caller prepared (column list and value list as SQL text) into STable of
    ''' the open company database and returns its identity: the older name of InsertData.
    ''' </summary>
    Public Function Data_Insert(ByVal STable As String, ByVal Fields_Name As String, ByVal Fields_Value As String) As Integer
        Return InsertData(STable, Fields_Name, Fields_Value)
    End Function

    ''' <summary>
    ''' Sets Fields_Value ("[A] = 1, [B] = 'x'") on the rows of STable that SWhare (" Where ..." or
    ''' empty for all rows) selects: the older name of UpDateData.
    ''' </summary>
    Public Sub Data_UpDate(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String)
        UpDateData(STable, Fields_Value, SWhare)
    End Sub

    ''' <summary>
    ''' Deletes the rows of STable that SWhare (" Where ..." or empty for all rows) selects: the
    ''' older name of DeleteData.
    ''' </summary>
    Public Sub Data_Delete(ByVal STable As String, ByVal SWhare As String)
        DeleteData(STable, SWhare)
    End Sub

    ''' <summary>
    ''' Data_UpDate on the export database (the t* connection): the older name of tUpDateData.
    ''' </summary>
    Public Sub tData_UpDate(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String)
        tUpDateData(STable, Fields_Value, SWhare)
    End Sub
#End Region


#Region "Small helpers"
    ''' <summary>
    ''' Makes sure the company database (DataName) is open on its connection before a screen reads
    ''' it, reopening it silently when it was closed.
    ''' </summary>
    Public Sub Connect_Database()
        If DatabaseType = DatabaseTypeEnum.Access Then
            If AccessConnection.State <> ConnectionState.Open Then GeneralConnection(DataName, False)
        Else
            If GSQLConnection.State <> ConnectionState.Open Then GeneralConnection(DataName, False)
        End If
    End Sub

    ''' <summary>
    ''' 1 when the text reads as a ticked flag ("True", "-1", "1", "X"), else 0.
    ''' </summary>
    Public Function CheckBox_Value(ByVal Value As String) As Integer
        Select Case Value.Trim.ToUpperInvariant()
            Case "TRUE", "-1", "1", "X", "YES"
                Return 1
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Turns the bracketed names of the program's SQL into MySQL's back-quoted form:
    ''' "[Code] = 'A'" becomes "`Code` = 'A'". Text inside quotes is left as it is.
    ''' </summary>
    Public Function Replace_MySql(ByVal SString As String) As String
        Dim SB As New System.Text.StringBuilder(SString.Length)
        Dim InText As Boolean = False
        For Each Ch As Char In SString
            If Ch = "'"c Then InText = Not InText
            If Not InText And (Ch = "["c Or Ch = "]"c) Then
                SB.Append("`"c)
            Else
                SB.Append(Ch)
            End If
        Next
        Return SB.ToString
    End Function
#End Region

End Module

''' <summary>
''' Named slots of POS_Rec.Check that the point-of-sale posting reads: the VAT flags 30, 37, 38.
''' </summary>
Public NotInheritable Class Diagram
    Private Sub New()
    End Sub

    Public Enum FormT
        CheckTax30 = 30
        CheckTax37 = 37
        CheckTax38 = 38
    End Enum
End Class
