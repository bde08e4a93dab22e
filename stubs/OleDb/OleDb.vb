' Stand-in for System.Data.OleDb with the provider Microsoft.Jet.OLEDB.4.0 (Mono's OleDb is not implemented):
' the OleDb classes that the program calls, working on the SQLite file that the connection string's
' Data Source names, through the Jet engine stand-in in JetSql.vb.
Imports System.ComponentModel
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        Public Sub New(ByVal Message As String, ByVal Code As Integer, Optional ByVal Inner As Exception = Nothing)
            MyBase.New(Message, Inner)
            HResult = Code
        End Sub
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection
        Implements ICloneable

        Private Cs As String = ""
        Private Cn As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal ConnectionString As String)
            Cs = If(ConnectionString, "")
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return Cs
            End Get
            Set(ByVal Value As String)
                If Cn IsNot Nothing Then Throw New InvalidOperationException("The connection is open.")
                Cs = If(Value, "")
            End Set
        End Property

        Public ReadOnly Property Provider As String
            Get
                Return JetSql.ConnectionValue(Cs, "Provider")
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return JetSql.DataFile(Cs)
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(Cn Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ''' <summary>The SQLite connection underneath (Nothing while closed).</summary>
        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                If Cn Is Nothing Then Throw New InvalidOperationException("The connection's current state is closed.")
                Return Cn
            End Get
        End Property

        Public Overrides Sub Open()
            If Cn IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            Cn = JetSql.OpenFile(Cs)
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Overrides Sub Close()
            If Cn Is Nothing Then Exit Sub
            Cn.Dispose()
            Cn = Nothing
            OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal DatabaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal IsolationLevel As IsolationLevel) As DbTransaction
            Return New OleDbTransaction(Me, Sqlite.BeginTransaction())
        End Function

        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return CType(BeginDbTransaction(IsolationLevel.ReadCommitted), OleDbTransaction)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Function Clone() As Object Implements ICloneable.Clone
            Return New OleDbConnection(Cs)
        End Function

        Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
            If Disposing Then Close()
            MyBase.Dispose(Disposing)
        End Sub

        ''' <summary>"Tables": one row a table or view (TABLE_NAME, TABLE_TYPE "TABLE" / "VIEW").</summary>
        Public Overrides Function GetSchema(ByVal CollectionName As String) As DataTable
            Return GetSchema(CollectionName, Nothing)
        End Function

        Public Overrides Function GetSchema(ByVal CollectionName As String, ByVal Restrictions() As String) As DataTable
            Dim R() As Object = If(Restrictions Is Nothing, Nothing, Restrictions.Cast(Of Object).ToArray())
            Select Case If(CollectionName, "").ToUpperInvariant()
                Case "TABLES" : Return GetOleDbSchemaTable(OleDbSchemaGuid.Tables, R)
                Case "COLUMNS" : Return GetOleDbSchemaTable(OleDbSchemaGuid.Columns, R)
            End Select
            Throw New ArgumentException("The requested collection (" & CollectionName & ") is not defined.")
        End Function

        ''' <summary>Tables or Columns; the restrictions are {catalog, schema, table, type or column}.</summary>
        Public Function GetOleDbSchemaTable(ByVal Schema As Guid, ByVal Restrictions() As Object) As DataTable
            Dim Want As String = If(Restrictions IsNot Nothing AndAlso Restrictions.Length > 2 AndAlso Restrictions(2) IsNot Nothing, CStr(Restrictions(2)), Nothing)
            Dim Fourth As String = If(Restrictions IsNot Nothing AndAlso Restrictions.Length > 3 AndAlso Restrictions(3) IsNot Nothing, CStr(Restrictions(3)), Nothing)
            Dim Dt As New DataTable(If(Schema = OleDbSchemaGuid.Columns, "Columns", "Tables"))
            For Each C As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME"}
                Dt.Columns.Add(C, GetType(String))
            Next
            Dim Names As New List(Of String()), Rd As SqliteDataReader
            Using Cm As SqliteCommand = Sqlite.CreateCommand()
                Cm.CommandText = "SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite_%' ORDER BY name"
                Rd = Cm.ExecuteReader()
                While Rd.Read()
                    Dim N As String = Rd.GetString(0)
                    If Want Is Nothing OrElse String.Equals(N, Want, StringComparison.OrdinalIgnoreCase) Then Names.Add({N, Rd.GetString(1)})
                End While
                Rd.Close()
            End Using
            If Schema = OleDbSchemaGuid.Columns Then
                Dt.Columns.Add("COLUMN_NAME", GetType(String))
                Dt.Columns.Add("ORDINAL_POSITION", GetType(Long))
                Dt.Columns.Add("IS_NULLABLE", GetType(Boolean))
                Dt.Columns.Add("DATA_TYPE", GetType(String))
                For Each T As String() In Names
                    Using Cm As SqliteCommand = Sqlite.CreateCommand()
                        Cm.CommandText = "PRAGMA table_info([" & T(0) & "])"
                        Rd = Cm.ExecuteReader()
                        While Rd.Read()
                            Dim N As String = Convert.ToString(Rd.GetValue(1))
                            If Fourth Is Nothing OrElse String.Equals(N, Fourth, StringComparison.OrdinalIgnoreCase) Then
                                Dt.Rows.Add(Nothing, Nothing, T(0), N, Convert.ToInt64(Rd.GetValue(0)) + 1, Convert.ToInt64(Rd.GetValue(3)) = 0, Convert.ToString(Rd.GetValue(2)))
                            End If
                        End While
                        Rd.Close()
                    End Using
                Next
            Else
                Dt.Columns.Add("TABLE_TYPE", GetType(String))
                For Each T As String() In Names
                    Dim Kind As String = If(T(1) = "view", "VIEW", "TABLE")
                    If Fourth Is Nothing OrElse String.Equals(Kind, Fourth, StringComparison.OrdinalIgnoreCase) Then Dt.Rows.Add(Nothing, Nothing, T(0), Kind)
                Next
            End If
            Return Dt
        End Function
    End Class

    Public NotInheritable Class OleDbTransaction
        Inherits DbTransaction

        Private ReadOnly Cn As OleDbConnection
        Private ReadOnly Tx As SqliteTransaction

        Friend Sub New(ByVal Connection As OleDbConnection, ByVal Transaction As SqliteTransaction)
            Cn = Connection
            Tx = Transaction
        End Sub

        Public Shadows ReadOnly Property Connection As OleDbConnection
            Get
                Return Cn
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return Cn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return Tx.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            Tx.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Tx.Rollback()
        End Sub
    End Class

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter
        Implements ICloneable

        Private Val As Object
        Private Dt As DbType = DbType.Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal Name As String, ByVal Value As Object)
            ParameterName = Name
            Me.Value = Value
        End Sub

        Public Overrides Property DbType As DbType
            Get
                Return Dt
            End Get
            Set(ByVal V As DbType)
                Dt = V
            End Set
        End Property

        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current

        Public Overrides Property Value As Object
            Get
                Return Val
            End Get
            Set(ByVal V As Object)
                Val = V
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            Dt = DbType.Object
        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone
            Return New OleDbParameter(ParameterName, Val)
        End Function
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly Items As New List(Of OleDbParameter)

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return Items
            End Get
        End Property

        Default Public Shadows Property Item(ByVal Index As Integer) As OleDbParameter
            Get
                Return Items(Index)
            End Get
            Set(ByVal V As OleDbParameter)
                Items(Index) = V
            End Set
        End Property

        Default Public Shadows Property Item(ByVal Name As String) As OleDbParameter
            Get
                Return Items(IndexOf(Name))
            End Get
            Set(ByVal V As OleDbParameter)
                Items(IndexOf(Name)) = V
            End Set
        End Property

        ''' <summary>The values in order: Jet binds parameters by position, whatever their names.</summary>
        Friend Function Values() As List(Of Object)
            Return Items.Select(Function(P) P.Value).ToList()
        End Function

        Public Function AddWithValue(ByVal Name As String, ByVal Value As Object) As OleDbParameter
            Return Add(New OleDbParameter(Name, Value))
        End Function

        Public Overloads Function Add(ByVal P As OleDbParameter) As OleDbParameter
            Items.Add(P)
            Return P
        End Function

        Public Overloads Function Add(ByVal Name As String, ByVal Value As Object) As OleDbParameter
            Return Add(New OleDbParameter(Name, Value))
        End Function

        Public Overloads Overrides Function Add(ByVal Value As Object) As Integer
            Items.Add(CType(Value, OleDbParameter))
            Return Items.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal Values As Array)
            For Each V As Object In Values
                Add(V)
            Next
        End Sub

        Public Overrides Sub Clear()
            Items.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal Value As Object) As Boolean
            Return Items.Contains(TryCast(Value, OleDbParameter))
        End Function

        Public Overloads Overrides Function Contains(ByVal Value As String) As Boolean
            Return IndexOf(Value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal Target As Array, ByVal Index As Integer)
            CType(Items, ICollection).CopyTo(Target, Index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return Items.GetEnumerator()
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal Index As Integer) As DbParameter
            Return Items(Index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal Name As String) As DbParameter
            Return Items(IndexOf(Name))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal Value As Object) As Integer
            Return Items.IndexOf(TryCast(Value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal Name As String) As Integer
            Return Items.FindIndex(Function(P) String.Equals(P.ParameterName, Name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal Index As Integer, ByVal Value As Object)
            Items.Insert(Index, CType(Value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal Value As Object)
            Items.Remove(TryCast(Value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal Index As Integer)
            Items.RemoveAt(Index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal Name As String)
            Items.RemoveAt(IndexOf(Name))
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal Index As Integer, ByVal Value As DbParameter)
            Items(Index) = CType(Value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal Name As String, ByVal Value As DbParameter)
            Items(IndexOf(Name)) = CType(Value, OleDbParameter)
        End Sub
    End Class

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand
        Implements ICloneable

        Private Cn As OleDbConnection
        Private Tx As OleDbTransaction
        Private ReadOnly Params As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal CommandText As String)
            Me.CommandText = CommandText
        End Sub

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Me.CommandText = CommandText
            Cn = Connection
        End Sub

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection, ByVal Transaction As OleDbTransaction)
            Me.New(CommandText, Connection)
            Tx = Transaction
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean = True
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both

        Public Shadows Property Connection As OleDbConnection
            Get
                Return Cn
            End Get
            Set(ByVal V As OleDbConnection)
                Cn = V
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return Cn
            End Get
            Set(ByVal V As DbConnection)
                Cn = CType(V, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return Params
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return Params
            End Get
        End Property

        Public Shadows Property Transaction As OleDbTransaction
            Get
                Return Tx
            End Get
            Set(ByVal V As OleDbTransaction)
                Tx = V
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return Tx
            End Get
            Set(ByVal V As DbTransaction)
                Tx = CType(V, OleDbTransaction)
            End Set
        End Property

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Public Shadows Function CreateParameter() As OleDbParameter
            Return New OleDbParameter()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return CreateParameter()
        End Function

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim C As New OleDbCommand(CommandText, Cn, Tx) With {.CommandType = CommandType, .CommandTimeout = CommandTimeout}
            For Each P As OleDbParameter In Params
                C.Parameters.Add(CType(P.Clone(), OleDbParameter))
            Next
            Return C
        End Function

        ''' <summary>The Jet text to run: a saved query or table named alone is read whole.</summary>
        Private Function JetText() As String
            If CommandType <> CommandType.Text Then Return "SELECT * FROM [" & CommandText.Trim("["c, "]"c) & "]"
            Return CommandText
        End Function

        Private Function Sqlite() As SqliteConnection
            If Cn Is Nothing Then Throw New InvalidOperationException("ExecuteReader: Connection property has not been initialized.")
            Return Cn.Sqlite
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return JetSql.Execute(Sqlite(), JetText(), Params.Values())
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using R As OleDbDataReader = ExecuteReader()
                If R.Read() AndAlso R.FieldCount > 0 Then Return R.GetValue(0)
            End Using
            Return Nothing
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(ByVal Behavior As CommandBehavior) As OleDbDataReader
            Dim Cm As SqliteCommand = Nothing
            Try
                Cm = JetSql.Command(Sqlite(), JetText(), Params.Values())
                Return New OleDbDataReader(Cm, Cm.ExecuteReader(), If((Behavior And CommandBehavior.CloseConnection) <> 0, Cn, Nothing))
            Catch Ex As SqliteException
                If Cm IsNot Nothing Then Cm.Dispose()
                Throw JetSql.Wrap(Ex, CommandText)
            End Try
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal Behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(Behavior)
        End Function
    End Class

    ''' <summary>Rows of a SQLite result given with the types Jet would give (see JetSql.FromSqlite).</summary>
    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly Cm As SqliteCommand
        Private ReadOnly R As SqliteDataReader
        Private ReadOnly CloseCn As OleDbConnection
        Private ReadOnly Types() As Type
        Private ReadOnly Names() As String
        Private Closed As Boolean

        Friend Sub New(ByVal Command As SqliteCommand, ByVal Reader As SqliteDataReader, ByVal CloseConnection As OleDbConnection)
            Cm = Command
            R = Reader
            CloseCn = CloseConnection
            Names = JetSql.ColumnNames(R, Command.Connection, Command.CommandText)
            ReDim Types(R.FieldCount - 1)
            For I As Integer = 0 To R.FieldCount - 1
                Types(I) = JetSql.TypeOfDeclared(R.GetDataTypeName(I))
                If Types(I) Is GetType(Object) Then
                    ' an expression: numbers are read as Double, text as String
                    Dim T As Type = Nothing
                    Try : T = R.GetFieldType(I) : Catch : End Try
                    If T Is GetType(Long) OrElse T Is GetType(Double) OrElse T Is GetType(Integer) OrElse T Is GetType(Decimal) Then
                        Types(I) = GetType(Double)
                    ElseIf T Is GetType(String) Then
                        Types(I) = GetType(String)
                    End If
                End If
            Next
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return Types.Length
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return R.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return Closed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return R.RecordsAffected
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal Ordinal As Integer) As Object
            Get
                Return GetValue(Ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal Name As String) As Object
            Get
                Return GetValue(GetOrdinal(Name))
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            Return R.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return False
        End Function

        Public Overrides Sub Close()
            If Closed Then Exit Sub
            Closed = True
            R.Close()
            Cm.Dispose()
            If CloseCn IsNot Nothing Then CloseCn.Close()
        End Sub

        Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
            If Disposing Then Close()
            MyBase.Dispose(Disposing)
        End Sub

        Public Overrides Function GetName(ByVal Ordinal As Integer) As String
            Return Names(Ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal Name As String) As Integer
            For I As Integer = 0 To Types.Length - 1
                If String.Equals(Names(I), Name, StringComparison.OrdinalIgnoreCase) Then Return I
            Next
            Throw New IndexOutOfRangeException(Name)
        End Function

        Public Overrides Function GetDataTypeName(ByVal Ordinal As Integer) As String
            Return R.GetDataTypeName(Ordinal)
        End Function

        Public Overrides Function GetFieldType(ByVal Ordinal As Integer) As Type
            Return Types(Ordinal)
        End Function

        ''' <summary>The value as SQLite holds it, before any typing by the declared column type.</summary>
        Private Function Raw(ByVal Ordinal As Integer) As Object
            If R.IsDBNull(Ordinal) Then Return DBNull.Value
            If Types(Ordinal) Is GetType(Boolean) OrElse Types(Ordinal) Is GetType(Date) Then
                Try : Return R.GetString(Ordinal) : Catch : End Try
            End If
            Try
                Return R.GetValue(Ordinal)
            Catch
                Return R.GetString(Ordinal)
            End Try
        End Function

        Public Overrides Function GetValue(ByVal Ordinal As Integer) As Object
            Return JetSql.FromSqlite(Raw(Ordinal), Types(Ordinal))
        End Function

        Public Overrides Function GetValues(ByVal Values() As Object) As Integer
            Dim N As Integer = Math.Min(Values.Length, Types.Length)
            For I As Integer = 0 To N - 1
                Values(I) = GetValue(I)
            Next
            Return N
        End Function

        Public Overrides Function IsDBNull(ByVal Ordinal As Integer) As Boolean
            Return TypeOf GetValue(Ordinal) Is DBNull
        End Function

        Public Overrides Function GetBoolean(ByVal Ordinal As Integer) As Boolean
            Return CBool(GetValue(Ordinal))
        End Function

        Public Overrides Function GetByte(ByVal Ordinal As Integer) As Byte
            Return CByte(GetValue(Ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal Ordinal As Integer, ByVal DataOffset As Long, ByVal Buffer() As Byte, ByVal BufferOffset As Integer, ByVal Length As Integer) As Long
            Return R.GetBytes(Ordinal, DataOffset, Buffer, BufferOffset, Length)
        End Function

        Public Overrides Function GetChar(ByVal Ordinal As Integer) As Char
            Return CChar(GetValue(Ordinal))
        End Function

        Public Overrides Function GetChars(ByVal Ordinal As Integer, ByVal DataOffset As Long, ByVal Buffer() As Char, ByVal BufferOffset As Integer, ByVal Length As Integer) As Long
            Return R.GetChars(Ordinal, DataOffset, Buffer, BufferOffset, Length)
        End Function

        Public Overrides Function GetDateTime(ByVal Ordinal As Integer) As Date
            Return CDate(GetValue(Ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal Ordinal As Integer) As Decimal
            Return CDec(GetValue(Ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal Ordinal As Integer) As Double
            Return CDbl(GetValue(Ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal Ordinal As Integer) As Single
            Return CSng(GetValue(Ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal Ordinal As Integer) As Guid
            Return New Guid(CStr(GetValue(Ordinal)))
        End Function

        Public Overrides Function GetInt16(ByVal Ordinal As Integer) As Short
            Return CShort(GetValue(Ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal Ordinal As Integer) As Integer
            Return CInt(GetValue(Ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal Ordinal As Integer) As Long
            Return CLng(GetValue(Ordinal))
        End Function

        Public Overrides Function GetString(ByVal Ordinal As Integer) As String
            Return CStr(GetValue(Ordinal))
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me, False)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Dim Dt As DataTable = R.GetSchemaTable()
            If Dt IsNot Nothing AndAlso Dt.Columns.Contains("DataType") Then
                For I As Integer = 0 To Math.Min(Dt.Rows.Count, Types.Length) - 1
                    Dt.Rows(I)("DataType") = Types(I)
                    If Dt.Columns.Contains("ColumnName") Then Dt.Rows(I)("ColumnName") = Names(I)
                Next
            End If
            Return Dt
        End Function
    End Class

    Public NotInheritable Class OleDbDataAdapter
        Inherits DbDataAdapter

        ''' <summary>Set by an OleDbCommandBuilder: Update then writes the rows itself.</summary>
        Friend Builder As OleDbCommandBuilder

        Public Sub New()
        End Sub

        Public Sub New(ByVal SelectCommand As OleDbCommand)
            Me.SelectCommand = SelectCommand
        End Sub

        Public Sub New(ByVal SelectCommandText As String, ByVal SelectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(SelectCommandText, SelectConnection)
        End Sub

        Public Sub New(ByVal SelectCommandText As String, ByVal SelectConnectionString As String)
            SelectCommand = New OleDbCommand(SelectCommandText, New OleDbConnection(SelectConnectionString))
        End Sub

        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal V As OleDbCommand)
                MyBase.SelectCommand = V
            End Set
        End Property

        Public Shadows Property InsertCommand As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(ByVal V As OleDbCommand)
                MyBase.InsertCommand = V
            End Set
        End Property

        Public Shadows Property UpdateCommand As OleDbCommand
            Get
                Return CType(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(ByVal V As OleDbCommand)
                MyBase.UpdateCommand = V
            End Set
        End Property

        Public Shadows Property DeleteCommand As OleDbCommand
            Get
                Return CType(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(ByVal V As OleDbCommand)
                MyBase.DeleteCommand = V
            End Set
        End Property

        Public Shadows Function Update(ByVal DataSet As DataSet, ByVal SrcTable As String) As Integer
            Return Update(DataSet.Tables(SrcTable))
        End Function

        Public Shadows Function Update(ByVal DataSet As DataSet) As Integer
            Return Update(DataSet.Tables(0))
        End Function

        Public Shadows Function Update(ByVal Rows() As DataRow) As Integer
            Return UpdateRows(Rows)
        End Function

        Public Shadows Function Update(ByVal DataTable As DataTable) As Integer
            Return UpdateRows(DataTable.Rows.Cast(Of DataRow).ToArray())
        End Function

        ''' <summary>Writes the added, changed and deleted rows: through the Insert/Update/DeleteCommand
        ''' (values by SourceColumn) or, with a command builder, by statements made for the table that
        ''' the SelectCommand reads (changed/deleted rows found by the table's primary key).</summary>
        Private Function UpdateRows(ByVal Rows() As DataRow) As Integer
            Dim Cn As OleDbConnection = SelectCommand.Connection
            Dim WasClosed As Boolean = Cn.State = ConnectionState.Closed
            If WasClosed Then Cn.Open()
            Dim Done As Integer = 0
            Try
                Dim Table As String = JetSql.FromTable(SelectCommand.CommandText)
                For Each Row As DataRow In Rows
                    Dim Given As OleDbCommand = Nothing, Sql As String = Nothing
                    Dim Values As New List(Of Object)
                    Select Case Row.RowState
                        Case DataRowState.Added
                            Given = InsertCommand
                            If Given Is Nothing AndAlso Builder IsNot Nothing Then
                                Dim Names As New List(Of String)
                                For Each Col As DataColumn In Row.Table.Columns
                                    If Not TypeOf Row(Col) Is DBNull Then Names.Add("[" & Col.ColumnName & "]") : Values.Add(JetSql.ForColumn(Row(Col), Col.DataType))
                                Next
                                Sql = "INSERT INTO [" & Table & "] (" & String.Join(", ", Names) & ") VALUES (" & String.Join(", ", Names.Select(Function(N) "?")) & ")"
                                If Names.Count = 0 Then Sql = "INSERT INTO [" & Table & "] DEFAULT VALUES"
                            End If
                        Case DataRowState.Modified
                            Given = UpdateCommand
                            If Given Is Nothing AndAlso Builder IsNot Nothing Then
                                Dim Sets As New List(Of String)
                                For Each Col As DataColumn In Row.Table.Columns
                                    Sets.Add("[" & Col.ColumnName & "] = ?") : Values.Add(JetSql.ForColumn(Row(Col), Col.DataType))
                                Next
                                Sql = "UPDATE [" & Table & "] SET " & String.Join(", ", Sets) & KeyWhere(Cn, Table, Row, Values)
                            End If
                        Case DataRowState.Deleted
                            Given = DeleteCommand
                            If Given Is Nothing AndAlso Builder IsNot Nothing Then
                                Sql = "DELETE FROM [" & Table & "]" & KeyWhere(Cn, Table, Row, Values)
                            End If
                        Case Else
                            Continue For
                    End Select
                    If Given IsNot Nothing Then
                        Dim Version As DataRowVersion = If(Row.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Current)
                        For Each P As OleDbParameter In Given.Parameters
                            If P.SourceColumn <> "" Then P.Value = Row(P.SourceColumn, If(Row.RowState = DataRowState.Modified, P.SourceVersion, Version))
                        Next
                        Done += Given.ExecuteNonQuery()
                    ElseIf Sql IsNot Nothing Then
                        Done += JetSql.Execute(Cn.Sqlite, Sql, Values)
                    Else
                        Throw New InvalidOperationException("Update requires a valid command when passed a DataRow collection with " & Row.RowState.ToString() & " rows.")
                    End If
                    Row.AcceptChanges()
                Next
            Finally
                If WasClosed Then Cn.Close()
            End Try
            Return Done
        End Function

        ''' <summary>" WHERE key = ?" on the table's primary key (else every column) with the row's original values.</summary>
        Private Shared Function KeyWhere(ByVal Cn As OleDbConnection, ByVal Table As String, ByVal Row As DataRow, ByVal Values As List(Of Object)) As String
            Dim Names As New List(Of String)
            Using Cm As SqliteCommand = Cn.Sqlite.CreateCommand()
                Cm.CommandText = "SELECT name FROM pragma_table_info(@t) WHERE pk > 0 ORDER BY pk"
                Cm.Parameters.Add(New SqliteParameter("@t", Table))
                Using R As SqliteDataReader = Cm.ExecuteReader()
                    While R.Read() : Names.Add(R.GetString(0)) : End While
                End Using
            End Using
            If Names.Count = 0 Then
                For Each K As DataRow In Cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, {Nothing, Nothing, Table}).Rows
                    Names.Add(CStr(K("COLUMN_NAME")))
                Next
            End If
            Dim Parts As New List(Of String)
            For Each N As String In Names
                If Not Row.Table.Columns.Contains(N) Then Continue For
                Dim V As Object = Row(N, DataRowVersion.Original)
                If TypeOf V Is DBNull Then
                    Parts.Add("[" & N & "] IS NULL")
                Else
                    Parts.Add("[" & N & "] = ?") : Values.Add(V)
                End If
            Next
            Return " WHERE " & String.Join(" AND ", Parts)
        End Function
    End Class

    ''' <summary>Lets OleDbDataAdapter.Update write added, changed and deleted rows of the table that the
    ''' adapter's SelectCommand reads.</summary>
    Public NotInheritable Class OleDbCommandBuilder
        Inherits Component

        Private Adapter As OleDbDataAdapter

        Public Sub New()
        End Sub

        Public Sub New(ByVal Adapter As OleDbDataAdapter)
            DataAdapter = Adapter
        End Sub

        Public Property DataAdapter As OleDbDataAdapter
            Get
                Return Adapter
            End Get
            Set(ByVal V As OleDbDataAdapter)
                If Adapter IsNot Nothing Then Adapter.Builder = Nothing
                Adapter = V
                If V IsNot Nothing Then V.Builder = Me
            End Set
        End Property
    End Class

End Namespace
