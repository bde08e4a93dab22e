Imports MySql.Data.MySqlClient

''' <summary>
''' The MySQL connections of the older screens, beside the SQL Server and Access ones of
''' MdlConnection: MySQL* the working database, Old* the database an older year is read from, t*
''' the database an export is written to. Each screen sets the connection string and opens and
''' closes the connection itself.
''' </summary>
Module MdlMySQL

    Public MySQLConnection As New MySqlConnection
    Public MySQLCmd As MySqlCommand = MySQLConnection.CreateCommand()
    Public MyDR As MySqlDataReader

    Public OldMySQLConnection As New MySqlConnection
    Public OldMySQLCmd As MySqlCommand = OldMySQLConnection.CreateCommand()
    Public OldMyDR As MySqlDataReader

    Public tMySQLConnection As New MySqlConnection

End Module
