Imports MySql.Data.MySqlClient

''' <summary>
''' The MySQL connections of the older screens, beside the SQL Server and Access ones of
''' MdlConnection: Old* is the database an older year is read from, t* the database an export is
''' written to. Each screen sets the connection string and opens and closes the connection itself.
''' </summary>
Module MdlMySQL

    Public OldMySQLConnection As New MySqlConnection
    Public OldMySQLCmd As MySqlCommand = OldMySQLConnection.CreateCommand()
    Public OldMyDR As MySqlDataReader

    Public tMySQLConnection As New MySqlConnection

End Module
