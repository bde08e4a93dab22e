' Fills a DataTable or a DataSet table from one of several databases, with each public routine
' tied to one connection family: the main connection, the POS connection, the Old connections, the
' t connections or the His connections. Each routine runs the same loop. It clears the target,
' builds a fresh adapter over a global connection, fills, and on any exception asks the matching
' Check routine whether to try again. When retrying ends, it shows the error under STitle and
' calls Close_All_Forms_And_Return. All routines share the module adapters, the global
' Count_Check_Connection counter and the DatabaseType settings, so calls are not isolated from one
' another.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Module Module01
    ''' <summary>
    ''' Module-level adapters are reassigned on every call, so each field only holds the adapter
    ''' from the latest read of its provider; no routine reads the old instance before replacing it.
    ''' </summary>
    Private Adapt As New SqlDataAdapter()
    Private AAdapt As New OleDbDataAdapter()
    Private LAdapt As New SQLite.SQLiteDataAdapter()

    ''' <summary>
    ''' Reads the query result into DT, using OleDb over AccessConnection when DatabaseType is 1 and
    ''' SqlClient over GSQLConnection for any other value.
    ''' </summary>
    Public Sub Read_To_DataTable(ByVal StringCommand As String, ByRef DT As DataTable)
        Dim Re_Try As Boolean = True
        ' The shared counter is reset at the start of each call but never advanced in this
        ' routine; if it equals 2 when a failure is caught, retrying stops even if the check asks
        ' for another try.
        Count_Check_Connection = 0
        While Re_Try
            Try
                ' The clear is inside the loop, so rows left by a failed attempt are dropped
                ' before the retry; without it, Fill would append the new rows to the earlier
                ' ones.
                If DT IsNot Nothing Then
                    DT.Clear()
                End If

                ' Example: DatabaseType 0, 2 or 3 all take the SqlClient branch here, because only
                ' the value 1 selects OleDb.
                If DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter(StringCommand, AccessConnection)
                    ' CommandTimeout is in seconds, so a slow query may run about 16 minutes
                    ' before failing into the retry logic.
                    AAdapt.SelectCommand.CommandTimeout = 1000
                    AAdapt.Fill(DT)
                Else
                    ' Only the SqlClient path passes the text through Replace_Sql; the OleDb path
                    ' receives it unchanged. Because StringCommand is reassigned, a retry passes
                    ' the already-rewritten text through Replace_Sql again.
                    StringCommand = Replace_Sql(StringCommand)
                    Adapt = New SqlDataAdapter(StringCommand, GSQLConnection)
                    Adapt.SelectCommand.CommandTimeout = 1000
                    Adapt.Fill(DT)
                End If

                Re_Try = False
            Catch ex As Exception
                ' The connection check decides whether the loop repeats; a False result, or the
                ' counter at 2, ends the loop with a message and a call to
                ' Close_All_Forms_And_Return instead of returning an error to the caller.
                Re_Try = Check_Connection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' This is the same loop as Read_To_DataTable, but it fills the table named STable inside DS,
    ''' so other tables in the set are left untouched.
    ''' </summary>
    Public Sub Read_To_DataSet(ByVal StringCommand As String, ByVal STable As String, ByRef DS As DataSet)
        Dim Re_Try As Boolean = True
        Count_Check_Connection = 0
        While Re_Try
            Try
                ' The Tables indexer yields Nothing for a name the set does not hold; in that case
                ' Fill creates the table, so the first call for a name needs no setup.
                If DS.Tables(STable) IsNot Nothing Then
                    DS.Tables(STable).Clear()
                End If
                If DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter(StringCommand, AccessConnection)
                    AAdapt.SelectCommand.CommandTimeout = 1000
                    AAdapt.Fill(DS, STable)
                Else
                    StringCommand = Replace_Sql(StringCommand)
                    Adapt = New SqlDataAdapter(StringCommand, GSQLConnection)
                    Adapt.SelectCommand.CommandTimeout = 1000
                    Adapt.Fill(DS, STable)
                End If

                Re_Try = False
            Catch ex As Exception
                Re_Try = Check_Connection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Always reads through OleDb on POSCon, whatever DatabaseType is, and retries according to
    ''' Check_POS_Connection rather than the main connection check.
    ''' </summary>
    Public Sub Read_From_POS_To_DataTable(ByVal StringCommand As String, ByRef DT As DataTable)
        Dim Re_Try As Boolean = True
        Count_Check_Connection = 0
        While Re_Try
            Try
                If DT IsNot Nothing Then
                    DT.Clear()
                End If
                AAdapt = New OleDbDataAdapter(StringCommand, POSCon)
                AAdapt.SelectCommand.CommandTimeout = 1000
                AAdapt.Fill(DT)
                Re_Try = False
            Catch ex As Exception
                ' Failures here consult the POS check, so a broken main connection does not affect
                ' this retry decision.
                Re_Try = Check_POS_Connection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' The DataSet variant of the POS read, clearing and filling only the STable table over POSCon.
    ''' </summary>
    Public Sub Read_From_POS_To_DataSet(ByVal StringCommand As String, ByVal STable As String, ByRef DS As DataSet)
        Dim Re_Try As Boolean = True
        Count_Check_Connection = 0
        While Re_Try
            Try
                If DS.Tables(STable) IsNot Nothing Then
                    DS.Tables(STable).Clear()
                End If
                AAdapt = New OleDbDataAdapter(StringCommand, POSCon)
                AAdapt.SelectCommand.CommandTimeout = 1000
                AAdapt.Fill(DS, STable)
                Re_Try = False
            Catch ex As Exception
                Re_Try = Check_POS_Connection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Mirrors Read_To_DataTable but targets OldAccessConnection or OldGSQLConnection, still chosen
    ''' by the main DatabaseType, and checks with Check_Old_Connection.
    ''' </summary>
    Public Sub Read_To_Old_DataTable(ByVal StringCommand As String, ByRef DT As DataTable)
        Dim Re_Try As Boolean = True
        Count_Check_Connection = 0
        While Re_Try
            Try
                If DT IsNot Nothing Then
                    DT.Clear()
                End If
                If DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter(StringCommand, OldAccessConnection)
                    AAdapt.SelectCommand.CommandTimeout = 1000
                    AAdapt.Fill(DT)
                Else
                    StringCommand = Replace_Sql(StringCommand)
                    Adapt = New SqlDataAdapter(StringCommand, OldGSQLConnection)
                    Adapt.SelectCommand.CommandTimeout = 1000
                    Adapt.Fill(DT)
                End If
                Re_Try = False
            Catch ex As Exception
                Re_Try = Check_Old_Connection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Unlike the other routines, this one sets no CommandTimeout, so both branches run with the
    ''' provider's default timeout.
    ''' </summary>
    Public Sub Read_To_Old_DataSet(ByVal StringCommand As String, ByVal STable As String, ByRef DS As DataSet)
        Dim Re_Try As Boolean = True
        Count_Check_Connection = 0
        While Re_Try
            Try
                If DS.Tables(STable) IsNot Nothing Then
                    DS.Tables(STable).Clear()
                End If

                If DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter(StringCommand, OldAccessConnection)
                    AAdapt.Fill(DS, STable)
                Else
                    StringCommand = Replace_Sql(StringCommand)
                    Adapt = New SqlDataAdapter(StringCommand, OldGSQLConnection)
                    Adapt.Fill(DS, STable)
                End If

                Re_Try = False
            Catch ex As Exception
                Re_Try = Check_Old_Connection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Selects the provider from tDatabaseType rather than DatabaseType and uses the t connections
    ''' and Check_tConnection for retries.
    ''' </summary>
    Public Sub tRead_To_DataSet(ByVal StringCommand As String, ByVal STable As String, ByRef tDS As DataSet)
        Dim Re_Try As Boolean = True
        Count_Check_Connection = 0
        While Re_Try
            Try
                If tDS.Tables(STable) IsNot Nothing Then
                    tDS.Tables(STable).Clear()
                End If

                ' Values 0 and 2 both go to SqlClient on tGSQLConnection, 1 goes to OleDb and 3
                ' goes to SQLite. Any other value, for example 4, clears the table, fills nothing
                ' and exits normally.
                If tDatabaseType = 0 Then
                    StringCommand = Replace_Sql(StringCommand)
                    Adapt = New SqlDataAdapter(StringCommand, tGSQLConnection)
                    Adapt.SelectCommand.CommandTimeout = 1000
                    Adapt.Fill(tDS, STable)
                ElseIf tDatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter(StringCommand, tAccessConnection)
                    AAdapt.SelectCommand.CommandTimeout = 1000
                    AAdapt.Fill(tDS, STable)
                ElseIf tDatabaseType = 2 Then
                    StringCommand = Replace_Sql(StringCommand)
                    Adapt = New SqlDataAdapter(StringCommand, tGSQLConnection)
                    Adapt.SelectCommand.CommandTimeout = 1000
                    Adapt.Fill(tDS, STable)
                ElseIf tDatabaseType = 3 Then
                    ' The SQLite branch does not call Replace_Sql, so its command text is used
                    ' exactly as given.
                    LAdapt = New SQLite.SQLiteDataAdapter(StringCommand, tSQLiteConnection)
                    LAdapt.SelectCommand.CommandTimeout = 1000
                    LAdapt.Fill(tDS, STable)
                End If

                Re_Try = False
            Catch ex As Exception
                Re_Try = Check_tConnection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Reads into DT from His_AccessConnection or His_GSQLConnection, chosen by the main
    ''' DatabaseType, and retries according to Check_His_Connection.
    ''' </summary>
    Public Sub Read_To_His_DataTable(ByVal StringCommand As String, ByRef DT As DataTable)
        Dim Re_Try As Boolean = True
        Count_Check_Connection = 0
        While Re_Try
            Try
                If DT IsNot Nothing Then
                    DT.Clear()
                End If
                If DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter(StringCommand, His_AccessConnection)
                    AAdapt.SelectCommand.CommandTimeout = 1000
                    AAdapt.Fill(DT)
                Else
                    StringCommand = Replace_Sql(StringCommand)
                    Adapt = New SqlDataAdapter(StringCommand, His_GSQLConnection)
                    Adapt.SelectCommand.CommandTimeout = 1000
                    Adapt.Fill(DT)
                End If
                Re_Try = False
            Catch ex As Exception
                Re_Try = Check_His_Connection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub
    ''' <summary>
    ''' The DataSet variant of the His read, following the same branch and retry rules but filling
    ''' only the table named STable.
    ''' </summary>
    Public Sub Read_To_His_DataSet(ByVal StringCommand As String, ByVal STable As String, ByRef DS As DataSet)
        Dim Re_Try As Boolean = True
        Count_Check_Connection = 0
        While Re_Try
            Try
                If DS.Tables(STable) IsNot Nothing Then
                    DS.Tables(STable).Clear()
                End If

                If DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter(StringCommand, His_AccessConnection)
                    AAdapt.SelectCommand.CommandTimeout = 1000
                    AAdapt.Fill(DS, STable)
                Else
                    StringCommand = Replace_Sql(StringCommand)
                    Adapt = New SqlDataAdapter(StringCommand, His_GSQLConnection)
                    Adapt.SelectCommand.CommandTimeout = 1000
                    Adapt.Fill(DS, STable)
                End If

                Re_Try = False
            Catch ex As Exception
                Re_Try = Check_His_Connection()
                If Re_Try = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    Re_Try = False
                End If
            End Try
        End While
    End Sub

End Module
