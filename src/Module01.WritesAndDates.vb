Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.Management
Imports SDKNETFrameWorkLib
Imports System.Net.Http
Imports System.Net.Http.Headers

Partial Module Module01

    Public Function tInsertData(ByVal STable As String, ByVal Fields_Name As String, ByVal Fields_Value As String) As Integer
        Dim VSavedId As Integer
        Dim TryAgain As Boolean = True
        Count_Check_Connection = 0
        While TryAgain
            Try

                VSavedId = 0
                If tDatabaseType = 0 Then

                    Fields_Value = Replace_Sql(Fields_Value)
                    tGSQLCmd = New SqlClient.SqlCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & "); SELECT SCOPE_IDENTITY()", tGSQLConnection)
                    tGSQLCmd.CommandTimeout = 1000
                    VSavedId = tGSQLCmd.ExecuteScalar
                ElseIf tDatabaseType = 1 Then
                    tAccessCmd = New OleDb.OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", tAccessConnection)
                    tAccessCmd.CommandTimeout = 1000
                    tAccessCmd.ExecuteNonQuery()
                    tAccessCmd = New OleDb.OleDbCommand("SELECT @@IDENTITY", tAccessConnection)
                    VSavedId = tAccessCmd.ExecuteScalar
                ElseIf tDatabaseType = 2 Then
                    Fields_Value = Replace_Sql(Fields_Value)
                    tGSQLCmd = New SqlClient.SqlCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & "); SELECT SCOPE_IDENTITY()", tGSQLConnection)
                    tGSQLCmd.CommandTimeout = 1000
                    VSavedId = tGSQLCmd.ExecuteScalar
                ElseIf tDatabaseType = 3 Then
                    '' sqlite
                    tSQLiteCmd = New SQLite.SQLiteCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", tSQLiteConnection)
                    tSQLiteCmd.CommandTimeout = 1000
                    tSQLiteCmd.ExecuteNonQuery()
                    tSQLiteCmd = New SQLite.SQLiteCommand("SELECT last_insert_rowid()", tSQLiteConnection)
                    VSavedId = tSQLiteCmd.ExecuteScalar
                End If
                tInsertData = VSavedId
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
    End Function

    Public Sub tUpDateData(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String)
        Dim TryAgain As Boolean = True
        Count_Check_Connection = 0
        While TryAgain
            Try

                If tDatabaseType = 0 Then
                    SWhare = Replace_Sql(SWhare)
                    Fields_Value = Replace_Sql(Fields_Value)
                    tGSQLCmd = New SqlClient.SqlCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, tGSQLConnection)
                    tGSQLCmd.CommandTimeout = 1000
                    tGSQLCmd.ExecuteNonQuery()
                ElseIf tDatabaseType = 1 Then
                    tAccessCmd = New OleDb.OleDbCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, tAccessConnection)
                    tAccessCmd.CommandTimeout = 1000
                    tAccessCmd.ExecuteNonQuery()
                ElseIf tDatabaseType = 2 Then
                    SWhare = Replace_Sql(SWhare)
                    Fields_Value = Replace_Sql(Fields_Value)
                    tGSQLCmd = New SqlClient.SqlCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, tGSQLConnection)
                    tGSQLCmd.CommandTimeout = 1000
                    tGSQLCmd.ExecuteNonQuery()
                ElseIf tDatabaseType = 3 Then
                    '' sqlite
                    tSQLiteCmd = New SQLite.SQLiteCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, tSQLiteConnection)
                    tSQLiteCmd.CommandTimeout = 1000
                    tSQLiteCmd.ExecuteNonQuery()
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

    Public Sub tDeleteData(ByVal STable As String, ByVal SWhare As String)
        Dim TryAgain As Boolean = True
        Count_Check_Connection = 0
        While TryAgain
            Try

                If tDatabaseType = 0 Then
                    SWhare = Replace_Sql(SWhare)
                    tGSQLCmd = New SqlClient.SqlCommand("Delete From [" & STable & "]" & SWhare, tGSQLConnection)
                    tGSQLCmd.CommandTimeout = 1000
                    tGSQLCmd.ExecuteNonQuery()
                ElseIf tDatabaseType = 1 Then
                    tAccessCmd = New OleDb.OleDbCommand("Delete From [" & STable & "]" & SWhare, tAccessConnection)
                    tAccessCmd.CommandTimeout = 1000
                    tAccessCmd.ExecuteNonQuery()
                ElseIf tDatabaseType = 2 Then
                    SWhare = Replace_Sql(SWhare)
                    tGSQLCmd = New SqlClient.SqlCommand("Delete From [" & STable & "]" & SWhare, tGSQLConnection)
                    tGSQLCmd.CommandTimeout = 1000
                    tGSQLCmd.ExecuteNonQuery()
                ElseIf tDatabaseType = 3 Then
                    '' sqlite
                    tSQLiteCmd = New SQLite.SQLiteCommand("Delete From [" & STable & "]" & SWhare, tSQLiteConnection)
                    tSQLiteCmd.CommandTimeout = 1000
                    tSQLiteCmd.ExecuteNonQuery()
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


    Public Sub Data_Report_Insert(ByVal STable As String, ByVal Fields_Name As String, ByVal Fields_Value As String)
        OleCmd = New OleDb.OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", ReportCon)
        OleCmd.ExecuteNonQuery()
    End Sub

    Public Sub Data_Report_UpDate(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String)
        OleCmd = New OleDb.OleDbCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, ReportCon)
        OleCmd.ExecuteNonQuery()
    End Sub
    Public Sub Data_Report_Delete(ByVal STable As String, ByVal SWhare As String)
        OleCmd = New OleDb.OleDbCommand("Delete From [" & STable & "]" & SWhare, ReportCon)
        OleCmd.ExecuteNonQuery()
    End Sub
    Public Sub Data_Temp_Insert(ByVal STable As String, ByVal Fields_Name As String, ByVal Fields_Value As String)
        TempOleCmd = New OleDb.OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", TempCon)
        TempOleCmd.ExecuteNonQuery()
    End Sub
    Public Sub Data_Temp_UpDate(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String)
        TempOleCmd = New OleDb.OleDbCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, TempCon)
        TempOleCmd.ExecuteNonQuery()
    End Sub
    Public Sub Data_Temp_Delete(ByVal STable As String, ByVal SWhare As String)
        TempOleCmd = New OleDb.OleDbCommand("Delete From [" & STable & "]" & SWhare, TempCon)
        TempOleCmd.ExecuteNonQuery()
    End Sub

    Public Sub Data_POS_Insert(ByVal STable As String, ByVal Fields_Name As String, ByVal Fields_Value As String)
        POSOleCmd = New OleDb.OleDbCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", POSCon)
        POSOleCmd.ExecuteNonQuery()
    End Sub
    Public Sub Data_POS_UpDate(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String)
        POSOleCmd = New OleDb.OleDbCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, POSCon)
        POSOleCmd.ExecuteNonQuery()
    End Sub
    Public Sub Data_POS_Delete(ByVal STable As String, ByVal SWhare As String)
        POSOleCmd = New OleDb.OleDbCommand("Delete From [" & STable & "]" & SWhare, POSCon)
        POSOleCmd.ExecuteNonQuery()
    End Sub

    Public Function B_To_C(ByVal BB As Boolean) As String
        If BB = True Then Return "X" Else Return ""
    End Function

    Public Function Change_To_String(ByVal BB As Boolean) As String
        Dim SS As String = ""
        If BB = True And DatabaseType <> 1 Then SS = "'True'"
        If BB = False And DatabaseType <> 1 Then SS = "'False'"
        If BB = True And DatabaseType = 1 Then SS = "True"
        If BB = False And DatabaseType = 1 Then SS = "False"
        Return SS
    End Function
    Public Function tChange_To_String(ByVal BB As Boolean) As String
        Dim SS As String = ""
        If BB = True And tDatabaseType <> 1 Then SS = "'True'"
        If BB = False And tDatabaseType <> 1 Then SS = "'False'"
        If BB = True And tDatabaseType = 1 Then SS = "True"
        If BB = False And tDatabaseType = 1 Then SS = "False"
        Return SS
    End Function

    Public Function Check_Scale_BarCode(ByVal BarCode As String) As String
        On Error Resume Next

        If Users_ScaleBN > 0 And Len(BarCode) >= (Users_ScaleBL + Users_ScalePT + Users_ScaleWL) Then
            If Val(Mid(BarCode, 1, Users_ScaleBL)) = Users_ScaleBN Then
                Check_Scale_BarCode = Mid(BarCode, Users_ScalePF, Users_ScalePT)
                BarCode_Kg = Mid(BarCode, Users_ScaleWF, Users_ScaleWL - Users_ScaleDigits)
                BarCode_Price = Mid(BarCode, Users_ScaleWF + (Users_ScaleWL - Users_ScaleDigits), Users_ScaleDigits)
                If Users_ScaleType = 0 Then
                    BarCode_Kg = BarCode_Kg & "." & BarCode_Price
                    BarCode_Price = "0"
                Else
                    BarCode_Price = BarCode_Kg & "." & BarCode_Price
                    BarCode_Kg = "0"
                End If
                Is_Scale = True
            Else
                Check_Scale_BarCode = BarCode
                BarCode_Price = "0"
                BarCode_Kg = "0"
                Is_Scale = False
            End If
        Else
            Check_Scale_BarCode = BarCode
            BarCode_Price = "0"
            BarCode_Kg = "0"
            Is_Scale = False
        End If
    End Function


    Public Function Days_In_Month(ByVal SDate As Date) As Integer
        Select Case SDate.Month
            Case 1, 3, 5, 7, 8, 10, 12
                Return 31
            Case 4, 6, 9, 11
                Return 30
            Case 2
                If SDate.Year Mod 4 = 0 Then Return 29 Else Return 28
        End Select
    End Function
    Public Function Sum_WeekEnd(ByVal SDate As Date) As Integer
        On Error Resume Next
        Sum_WeekEnd = 0
        If Users_DaysWork < 7 Then
            Dim DD As Integer
            DD = Days_In_Month(SDate)
            For i As Integer = 1 To DD
                SDate = New Date(SDate.Year, SDate.Month, i)
                If DaysName2(Users_WeekEnd) = SDate.DayOfWeek.ToString Then Sum_WeekEnd += 1
            Next
        End If
    End Function

    Public Function Sum_WeekEnd_In_Month(ByVal Sat As String, ByVal Sun As String, ByVal Mon As String, _
ByVal Tue As String, ByVal Wed As String, ByVal Thu As String, ByVal Fri As String, _
ByVal SDate As Date, ByVal TDate As Date) As Integer
        On Error Resume Next
        Dim NoOfDays As Long
        Dim i As Long
        Dim DD As Integer
        Dim SS As Date
        Sum_WeekEnd_In_Month = 0
        If Users_DaysWork < 7 And SDate = TDate Then
            DD = Days_In_Month(SDate)
            For i = 1 To DD
                SDate = New Date(SDate.Year, SDate.Month, CInt(i))
                If Sat = "" And SDate.DayOfWeek = DayOfWeek.Saturday Then Sum_WeekEnd_In_Month += 1
                If Sun = "" And SDate.DayOfWeek = DayOfWeek.Sunday Then Sum_WeekEnd_In_Month += 1
                If Mon = "" And SDate.DayOfWeek = DayOfWeek.Monday Then Sum_WeekEnd_In_Month += 1
                If Tue = "" And SDate.DayOfWeek = DayOfWeek.Tuesday Then Sum_WeekEnd_In_Month += 1
                If Wed = "" And SDate.DayOfWeek = DayOfWeek.Wednesday Then Sum_WeekEnd_In_Month += 1
                If Thu = "" And SDate.DayOfWeek = DayOfWeek.Thursday Then Sum_WeekEnd_In_Month += 1
                If Fri = "" And SDate.DayOfWeek = DayOfWeek.Friday Then Sum_WeekEnd_In_Month += 1
            Next
        ElseIf Users_DaysWork < 7 And SDate < TDate Then
            NoOfDays = DateDiff(DateInterval.Day, SDate, TDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            For i = 0 To NoOfDays
                SS = DateAdd("D", i, SDate)
                If Sat = "" And SS.DayOfWeek = DayOfWeek.Saturday Then Sum_WeekEnd_In_Month += 1
                If Sun = "" And SS.DayOfWeek = DayOfWeek.Sunday Then Sum_WeekEnd_In_Month += 1
                If Mon = "" And SS.DayOfWeek = DayOfWeek.Monday Then Sum_WeekEnd_In_Month += 1
                If Tue = "" And SS.DayOfWeek = DayOfWeek.Tuesday Then Sum_WeekEnd_In_Month += 1
                If Wed = "" And SS.DayOfWeek = DayOfWeek.Wednesday Then Sum_WeekEnd_In_Month += 1
                If Thu = "" And SS.DayOfWeek = DayOfWeek.Thursday Then Sum_WeekEnd_In_Month += 1
                If Fri = "" And SS.DayOfWeek = DayOfWeek.Friday Then Sum_WeekEnd_In_Month += 1
            Next
        End If
    End Function

    Public Function Hours_In_WeekEnd(ByVal Hours As Double, ByVal Sat As String, ByVal Sun As String, ByVal Mon As String, _
         ByVal Tue As String, ByVal Wed As String, ByVal Thu As String, ByVal Fri As String, _
         ByVal SMonth As Byte, ByVal SDate As Date) As Double
        On Error Resume Next
        Hours_In_WeekEnd = 0
        If SMonth = 0 And Users_DaysWork = 7 Then
            If Sat = "" Then Hours_In_WeekEnd += Hours
            If Sun = "" Then Hours_In_WeekEnd += Hours
            If Mon = "" Then Hours_In_WeekEnd += Hours
            If Tue = "" Then Hours_In_WeekEnd += Hours
            If Wed = "" Then Hours_In_WeekEnd += Hours
            If Thu = "" Then Hours_In_WeekEnd += Hours
            If Fri = "" Then Hours_In_WeekEnd += Hours
        ElseIf SMonth > 0 And Users_DaysWork = 7 Then
            Dim DD As Integer
            DD = Days_In_Month(New Date(SDate.Year, SMonth, 1))
            For i As Integer = 1 To DD
                SDate = New Date(SDate.Year, SMonth, i)
                If Sat = "" And SDate.DayOfWeek = DayOfWeek.Saturday Then Hours_In_WeekEnd += Hours
                If Sun = "" And SDate.DayOfWeek = DayOfWeek.Sunday Then Hours_In_WeekEnd += Hours
                If Mon = "" And SDate.DayOfWeek = DayOfWeek.Monday Then Hours_In_WeekEnd += Hours
                If Tue = "" And SDate.DayOfWeek = DayOfWeek.Tuesday Then Hours_In_WeekEnd += Hours
                If Wed = "" And SDate.DayOfWeek = DayOfWeek.Wednesday Then Hours_In_WeekEnd += Hours
                If Thu = "" And SDate.DayOfWeek = DayOfWeek.Thursday Then Hours_In_WeekEnd += Hours
                If Fri = "" And SDate.DayOfWeek = DayOfWeek.Friday Then Hours_In_WeekEnd += Hours
            Next
        End If
    End Function

    'Function to check and increment only numbers at end of string
    Public Function Ins_Num(ByVal S As String) As String
        On Error Resume Next
        Dim Ind, V1 As Integer
        Dim S1, S2 As String
        S1 = "" : S2 = ""

        If Len(S) = 0 Then Ins_Num = "" : Exit Function
        For Ind = Len(S) To 1 Step -1
            V1 = Asc(Mid(S, Ind, 1))
            If V1 < 48 Or V1 > 57 Then
                S2 = Mid(S, Ind + 1, Len(S) - Ind)
                S1 = Val(Mid(S, Ind + 1, Len(S) - Ind)) + 1
                For i As Integer = 1 To Len(S2) - Len(S1)
                    S1 = "0" & S1
                Next
                S2 = S1
                S1 = Mid(S, 1, Ind)
                Exit For
            End If
        Next
        Ins_Num = S1 & S2
        If Ins_Num = "" Then
            S1 = Val(S) + 1
            For i As Integer = 1 To Len(S) - Len(S1)
                S1 = "0" & S1
            Next
            Ins_Num = S1
        End If
    End Function


    'Function to get all controls in the Form
    'and call as now "Dim c As List(Of Control), c = GetAllControls(Me.Conrols)"  
    Public Function GetAllControls(ctrls As IList) As List(Of Control)
        Dim allControls As New List(Of Control)()

        For Each ctrl As Control In ctrls
            allControls.Add(ctrl)
            allControls.AddRange(GetAllControls(ctrl.Controls))
        Next

        Return allControls
    End Function


End Module
