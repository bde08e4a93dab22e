' Stand-in for the COM class JRO.JetEngine (Microsoft Jet and Replication Objects), reached through
' CreateObject("JRO.JetEngine"): CompactDatabase writes a compacted copy of the source file (a SQLite
' file under the Jet engine stand-in, stubs/OleDb/JetSql.vb) to the destination file.
Imports System.IO
Imports System.Data.OleDb
Imports Mono.Data.Sqlite

Namespace Global.JRO

    <Runtime.InteropServices.ProgId("JRO.JetEngine")>
    Public Class JetEngine

        ''' <summary>Both arguments are Jet connection strings naming a Data Source. As with Jet, the
        ''' source must exist and the destination must not.</summary>
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            Dim Dst As String = JetSql.DataFile(Destconnection)
            If File.Exists(Dst) Then Throw New OleDbException("Database already exists.", -2147217897)
            Using Cn As SqliteConnection = JetSql.OpenFile(SourceConnection)
                Using Cm As SqliteCommand = Cn.CreateCommand()
                    Cm.CommandText = "VACUUM INTO @f"
                    Cm.Parameters.Add(New SqliteParameter("@f", Dst))
                    Try
                        Cm.ExecuteNonQuery()
                    Catch Ex As SqliteException
                        Throw JetSql.Wrap(Ex, "CompactDatabase " & Dst)
                    End Try
                End Using
            End Using
        End Sub
    End Class

End Namespace
