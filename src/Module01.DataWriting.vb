Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Module Module01
#Region "Variables"
#End Region
#Region "Save_To_History"
    Public Sub Save_To_History(ByVal STable As String, ByVal SCommand As String, ByVal SCommandType As String, ByVal MasterKey1 As String, ByVal MasterKey2 As String, ByVal CodeInv As Integer, ByVal Send As Boolean)
        Dim RunLoop As Boolean = True
        Count_Check_Connection = 0
        While (RunLoop)
            Try
                If HistoryNumber = 0 Then
                    If Master_Key1 = "" And Master_Key2 = "" Then Last_UUID_History = ""
                    Dim HisValues() As String = {Safe_Datafile(DataName) & "", Syc_PartName & "", Users_UserName & "", Format(Now.Date, S_Date) & "", Now.Hour & ":" & Now.Minute, Mid(Master_Key1, 1, 20) & "", Mid(Master_Key2, 1, 20) & "", HistoryDesc & "", HistoryType & "", Last_UUID_History & ""}
                    If DatabaseType = 1 Then
                        Dim SField As String = "'', " & HistoryNumber & ", ?, ?, ?, ?, ?, ?, ?, " & HistoryCode & ", " &
                                          "False, ?, ?, ?"
                        His_AccessCmd = New OleDb.OleDbCommand("Insert Into [" & HistoryTable & "] ([IsExport], [SerialNo], [TableName], [PartName], [UserName], [LastDate], [LastTime], [MasterKey1], [MasterKey2], [CodeInv], [Send], [SCommand], [CommandType], [UUID]) Values (" & SField & ")", His_AccessConnection)
                        For Each HisValue As String In HisValues
                            His_AccessCmd.Parameters.AddWithValue("?", HisValue)
                        Next
                        His_AccessCmd.CommandTimeout = 1000
                        His_AccessCmd.ExecuteNonQuery()
                    Else
                        Dim SField As String = "'', " & HistoryNumber & ", @P0, @P1, @P2, @P3, @P4, @P5, @P6, " & HistoryCode & ", " &
                                          "'False', @P7, @P8, @P9"
                        His_GSQLCmd = New SqlCommand("Insert Into [" & HistoryTable & "] ([IsExport], [SerialNo], [TableName], [PartName], [UserName], [LastDate], [LastTime], [MasterKey1], [MasterKey2], [CodeInv], [Send], [SCommand], [CommandType], [UUID]) Values (" & SField & "); SELECT SCOPE_IDENTITY()", His_GSQLConnection)
                        For I As Integer = 0 To HisValues.Length - 1
                            His_GSQLCmd.Parameters.AddWithValue("@P" & I, HisValues(I))
                        Next
                        His_GSQLCmd.CommandTimeout = 1000
                        LastHistoryNumber = CInt(His_GSQLCmd.ExecuteScalar)
                    End If
                    If HistoryCode = 21 And HistoryType = "Insert" And DatabaseType = 1 Then
                        His_AccessCmd = New OleDb.OleDbCommand("SELECT @@IDENTITY", His_AccessConnection)
                        LastHistoryNumber = CInt(His_AccessCmd.ExecuteScalar)
                    End If
                End If
                HistoryNumber = HistoryNumber + 1
                If SycVer = True And Syc_PartName <> "" And Syc_PartCode <> "" Then
                    Dim SDS As New DataSet, MyRow As DataRow
                    If DatabaseType = 1 Then
                        AAdapt = New OleDb.OleDbDataAdapter("Select * From " & HistoryTable & " Where [Number] = 0", His_AccessConnection)
                        AAdapt.SelectCommand.CommandTimeout = 1000
                        AAdapt.Fill(SDS, HistoryTable)
                    Else
                        Adapt = New SqlClient.SqlDataAdapter("Select * From " & HistoryTable & " Where [Number] = 0", His_GSQLConnection)
                        Adapt.SelectCommand.CommandTimeout = 1000
                        Adapt.Fill(SDS, HistoryTable)
                    End If
                    MyRow = SDS.Tables(HistoryTable).NewRow()
                    MyRow(1) = ""
                    MyRow(2) = HistoryNumber
                    MyRow(3) = STable
                    MyRow(4) = Syc_PartName
                    MyRow(5) = Users_UserName
                    MyRow(6) = Now.Date
                    MyRow(7) = Now.Hour & ":" & Now.Minute
                    MyRow(8) = Mid(MasterKey1, 1, 20)
                    MyRow(9) = Mid(MasterKey2, 1, 20)
                    MyRow(10) = CodeInv
                    MyRow(11) = Send
                    MyRow(12) = SCommand
                    MyRow(13) = SCommandType
                    MyRow(14) = Last_UUID_History
                    SDS.Tables(HistoryTable).Rows.Add(MyRow)
                    If DatabaseType = 1 Then
                        Dim ACB As OleDbCommandBuilder
                        ACB = New OleDb.OleDbCommandBuilder(AAdapt)
                        AAdapt.Update(SDS, HistoryTable)
                        SDS.Clear()
                    Else
                        Dim CBl As SqlCommandBuilder
                        CBl = New SqlClient.SqlCommandBuilder(Adapt)
                        Adapt.Update(SDS, HistoryTable)
                        SDS.Clear()
                    End If
                End If
                RunLoop = False
            Catch ex As Exception
                RunLoop = Check_His_Connection()
                If RunLoop = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, , STitle)
                    Close_All_Forms_And_Return()
                    RunLoop = False
                End If
            End Try
        End While
    End Sub
#End Region
#Region "DataInsert"
    Public Function DataInsert(ByVal STable As String, ByVal Fields_Name As String, ByVal Fields_Value As String, ByVal MasterKey1 As String, ByVal MasterKey2 As String, ByVal CodeInv As Integer, ByVal Send As Boolean) As Integer
        Dim RunLoop As Boolean = True
        Count_Check_Connection = 0
        While (RunLoop)
            Try
                Dim ID As Integer = 0
                If DatabaseType = 1 And OpenHistory = False Then
                    AccessCmd = New OleDb.OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", AccessConnection)
                    AccessCmd.CommandTimeout = 1000
                    AccessCmd.ExecuteNonQuery()
                    AccessCmd = New OleDb.OleDbCommand("SELECT @@IDENTITY", AccessConnection)
                    ID = CInt(AccessCmd.ExecuteScalar)
                ElseIf DatabaseType = 1 And OpenHistory = True Then
                    His_AccessCmd = New OleDb.OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", His_AccessConnection)
                    His_AccessCmd.CommandTimeout = 1000
                    His_AccessCmd.ExecuteNonQuery()
                    His_AccessCmd = New OleDb.OleDbCommand("SELECT @@IDENTITY", His_AccessConnection)
                    ID = CInt(His_AccessCmd.ExecuteScalar)
                ElseIf DatabaseType <> 1 And OpenHistory = False Then
                    Fields_Value = Replace_Sql(Fields_Value)
                    GSQLCmd = New SqlCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & "); SELECT SCOPE_IDENTITY()", GSQLConnection)
                    GSQLCmd.CommandTimeout = 1000
                    ID = CInt(GSQLCmd.ExecuteScalar)
                ElseIf DatabaseType <> 1 And OpenHistory = True Then
                    Fields_Value = Replace_Sql(Fields_Value)
                    His_GSQLCmd = New SqlCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & "); SELECT SCOPE_IDENTITY()", His_GSQLConnection)
                    His_GSQLCmd.CommandTimeout = 1000
                    ID = CInt(His_GSQLCmd.ExecuteScalar)
                End If
                If HistoryVer = True And OpenHistory = False Then Save_To_History(STable, "Insert Into " & STable & " (" & Fields_Name & ") Values (" & Fields_Value & ")", "Insert", MasterKey1, MasterKey2, CodeInv, Send)
                DataInsert = ID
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
    End Function
#End Region
#Region "DataUpDate"
    Public Sub DataUpDate(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String, Optional ByVal MasterKey1 As String = "", Optional ByVal MasterKey2 As String = "", Optional ByVal CodeInv As Integer = 0, Optional ByVal Send As Boolean = False)
        Dim RunLoop As Boolean = True
        Count_Check_Connection = 0
        While (RunLoop)
            Try
                If DatabaseType = 1 And OpenHistory = False Then
                    AccessCmd = New OleDb.OleDbCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, AccessConnection)
                    AccessCmd.CommandTimeout = 1000
                    AccessCmd.ExecuteNonQuery()
                ElseIf DatabaseType = 1 And OpenHistory = True Then
                    His_AccessCmd = New OleDb.OleDbCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, His_AccessConnection)
                    His_AccessCmd.CommandTimeout = 1000
                    His_AccessCmd.ExecuteNonQuery()
                ElseIf DatabaseType <> 1 And OpenHistory = False Then
                    SWhare = Replace_Sql(SWhare)
                    Fields_Value = Replace_Sql(Fields_Value)
                    GSQLCmd = New SqlCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, GSQLConnection)
                    GSQLCmd.CommandTimeout = 1000
                    GSQLCmd.ExecuteNonQuery()
                ElseIf DatabaseType <> 1 And OpenHistory = True Then
                    SWhare = Replace_Sql(SWhare)
                    Fields_Value = Replace_Sql(Fields_Value)
                    His_GSQLCmd = New SqlCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, His_GSQLConnection)
                    His_GSQLCmd.CommandTimeout = 1000
                    His_GSQLCmd.ExecuteNonQuery()
                End If
                If HistoryVer = True And OpenHistory = False Then Save_To_History(STable, "Update " & STable & " Set " & Fields_Value & SWhare, "Update", MasterKey1, MasterKey2, CodeInv, Send)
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
    End Sub
#End Region
#Region "DataDelete"
    Public Sub DataDelete(ByVal STable As String, ByVal SWhare As String, ByVal MasterKey1 As String, ByVal MasterKey2 As String, ByVal CodeInv As Integer, ByVal Send As Boolean)
        Dim RunLoop As Boolean = True
        Count_Check_Connection = 0
        While (RunLoop)
            Try
                If DatabaseType = 1 And OpenHistory = False Then
                    AccessCmd = New OleDb.OleDbCommand("Delete From [" & STable & "]" & SWhare, AccessConnection)
                    AccessCmd.CommandTimeout = 1000
                    AccessCmd.ExecuteNonQuery()
                ElseIf DatabaseType = 1 And OpenHistory = True Then
                    His_AccessCmd = New OleDb.OleDbCommand("Delete From [" & STable & "]" & SWhare, His_AccessConnection)
                    His_AccessCmd.CommandTimeout = 1000
                    His_AccessCmd.ExecuteNonQuery()
                ElseIf DatabaseType <> 1 And OpenHistory = False Then
                    SWhare = Replace_Sql(SWhare)
                    GSQLCmd = New SqlCommand("Delete From [" & STable & "]" & SWhare, GSQLConnection)
                    GSQLCmd.CommandTimeout = 1000
                    GSQLCmd.ExecuteNonQuery()
                ElseIf DatabaseType <> 1 And OpenHistory = True Then
                    SWhare = Replace_Sql(SWhare)
                    His_GSQLCmd = New SqlCommand("Delete From [" & STable & "]" & SWhare, His_GSQLConnection)
                    His_GSQLCmd.CommandTimeout = 1000
                    His_GSQLCmd.ExecuteNonQuery()
                End If
                If HistoryVer = True And OpenHistory = False Then Save_To_History(STable, "Delete From " & STable & SWhare, "Delete", MasterKey1, MasterKey2, CodeInv, Send)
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
    End Sub
#End Region
#Region "InsertData"
    Public Function InsertData(ByVal STable As String, ByVal Fields_Name As String, ByVal Fields_Value As String) As Integer
        Dim RunLoop As Boolean = True
        Count_Check_Connection = 0
        While (RunLoop)
            Try
                Dim ID As Integer = 0
                If DatabaseType = 1 And OpenHistory = False Then
                    AccessCmd = New OleDb.OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", AccessConnection)
                    AccessCmd.CommandTimeout = 1000
                    AccessCmd.ExecuteNonQuery()
                    AccessCmd = New OleDb.OleDbCommand("SELECT @@IDENTITY", AccessConnection)
                    ID = CInt(AccessCmd.ExecuteScalar)
                ElseIf DatabaseType = 1 And OpenHistory = True Then
                    His_AccessCmd = New OleDb.OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", His_AccessConnection)
                    His_AccessCmd.CommandTimeout = 1000
                    His_AccessCmd.ExecuteNonQuery()
                    His_AccessCmd = New OleDb.OleDbCommand("SELECT @@IDENTITY", His_AccessConnection)
                    ID = CInt(His_AccessCmd.ExecuteScalar)
                ElseIf DatabaseType <> 1 And OpenHistory = False Then
                    Fields_Value = Replace_Sql(Fields_Value)
                    GSQLCmd = New SqlCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & "); SELECT SCOPE_IDENTITY()", GSQLConnection)
                    GSQLCmd.CommandTimeout = 1000
                    ID = CInt(GSQLCmd.ExecuteScalar)
                ElseIf DatabaseType <> 1 And OpenHistory = True Then
                    Fields_Value = Replace_Sql(Fields_Value)
                    His_GSQLCmd = New SqlCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & "); SELECT SCOPE_IDENTITY()", His_GSQLConnection)
                    His_GSQLCmd.CommandTimeout = 1000
                    ID = CInt(His_GSQLCmd.ExecuteScalar)
                End If
                InsertData = ID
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
    End Function
#End Region
#Region "UpDateData"
    Public Sub UpDateData(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String)
        Dim RunLoop As Boolean = True
        Count_Check_Connection = 0
        While (RunLoop)
            Try
                If DatabaseType = 1 And OpenHistory = False Then
                    AccessCmd = New OleDb.OleDbCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, AccessConnection)
                    AccessCmd.CommandTimeout = 1000
                    AccessCmd.ExecuteNonQuery()
                ElseIf DatabaseType = 1 And OpenHistory = True Then
                    His_AccessCmd = New OleDb.OleDbCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, His_AccessConnection)
                    His_AccessCmd.CommandTimeout = 1000
                    His_AccessCmd.ExecuteNonQuery()
                ElseIf DatabaseType <> 1 And OpenHistory = False Then
                    SWhare = Replace_Sql(SWhare)
                    Fields_Value = Replace_Sql(Fields_Value)
                    GSQLCmd = New SqlCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, GSQLConnection)
                    GSQLCmd.CommandTimeout = 1000
                    GSQLCmd.ExecuteNonQuery()
                ElseIf DatabaseType <> 1 And OpenHistory = True Then
                    SWhare = Replace_Sql(SWhare)
                    Fields_Value = Replace_Sql(Fields_Value)
                    His_GSQLCmd = New SqlCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, His_GSQLConnection)
                    His_GSQLCmd.CommandTimeout = 1000
                    His_GSQLCmd.ExecuteNonQuery()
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
    End Sub
#End Region
#Region "DeleteData"
    Public Sub DeleteData(ByVal STable As String, ByVal SWhare As String)
        Dim RunLoop As Boolean = True
        Count_Check_Connection = 0
        While (RunLoop)
            Try
                If DatabaseType = 1 And OpenHistory = False Then
                    AccessCmd = New OleDb.OleDbCommand("Delete From [" & STable & "]" & SWhare, AccessConnection)
                    AccessCmd.CommandTimeout = 1000
                    AccessCmd.ExecuteNonQuery()
                ElseIf DatabaseType = 1 And OpenHistory = True Then
                    His_AccessCmd = New OleDb.OleDbCommand("Delete From [" & STable & "]" & SWhare, His_AccessConnection)
                    His_AccessCmd.CommandTimeout = 1000
                    His_AccessCmd.ExecuteNonQuery()
                ElseIf DatabaseType <> 1 And OpenHistory = False Then
                    SWhare = Replace_Sql(SWhare)
                    GSQLCmd = New SqlCommand("Delete From [" & STable & "]" & SWhare, GSQLConnection)
                    GSQLCmd.CommandTimeout = 1000
                    GSQLCmd.ExecuteNonQuery()
                ElseIf DatabaseType <> 1 And OpenHistory = True Then
                    SWhare = Replace_Sql(SWhare)
                    His_GSQLCmd = New SqlCommand("Delete From [" & STable & "]" & SWhare, His_GSQLConnection)
                    His_GSQLCmd.CommandTimeout = 1000
                    His_GSQLCmd.ExecuteNonQuery()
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
    End Sub
#End Region
End Module
