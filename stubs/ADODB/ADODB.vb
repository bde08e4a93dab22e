' Stand-in for ADODB (Microsoft ActiveX Data Objects, COM) on the Jet engine stand-in (stubs/OleDb/JetSql.vb):
' Connection and a keyset Recordset that reads, adds, edits, updates, deletes and moves over the rows of
' a SQLite file, with the enums that the program names.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.ADODB

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
        adStateConnecting = 2
        adStateExecuting = 4
        adStateFetching = 8
    End Enum

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified = -1
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum

    Public Enum ConnectOptionEnum
        adConnectUnspecified = -1
        adAsyncConnect = 16
    End Enum

    ''' <summary>Named by an Imports line only.</summary>
    Public Enum DataTypeEnum
        adEmpty = 0
    End Enum

    Public Class Connection

        Private Cn As SqliteConnection

        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As Integer
            Get
                Return If(Cn Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                If Cn Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
                Return Cn
            End Get
        End Property

        Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = ConnectOptionEnum.adConnectUnspecified)
            If Cn IsNot Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
            Cn = JetSql.OpenFile(Me.ConnectionString)
        End Sub

        Public Sub Close()
            If Cn Is Nothing Then Exit Sub
            Cn.Dispose()
            Cn = Nothing
        End Sub

        ''' <summary>Runs a statement; a SELECT gives an open Recordset, anything else a closed one.</summary>
        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            Dim Rs As New Recordset
            If Regex.IsMatch(CommandText, "^\s*\(*\s*select\b", RegexOptions.IgnoreCase) Then
                Rs.Open(CommandText, Me, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                RecordsAffected = 0
            Else
                RecordsAffected = JetSql.Execute(Sqlite, CommandText, Nothing)
            End If
            Return Rs
        End Function
    End Class

    ''' <summary>One column of the current record. It converts as its Value does (x = rs!X, CDbl(rs!X)).</summary>
    Public Class Field
        Implements IConvertible

        Private ReadOnly Rs As Recordset
        Private ReadOnly Index As Integer

        Friend Sub New(ByVal Owner As Recordset, ByVal Ordinal As Integer)
            Rs = Owner
            Index = Ordinal
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Rs.ColumnName(Index)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return Rs.GetValue(Index)
            End Get
            Set(ByVal V As Object)
                Rs.SetValue(Index, V)
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Convert.ToString(Value)
        End Function

        Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return Convert.GetTypeCode(Value)
        End Function

        Private Function ToType(ByVal T As Type, ByVal P As IFormatProvider) As Object Implements IConvertible.ToType
            Return Convert.ChangeType(Value, T, P)
        End Function

        Private Function ToBoolean(P As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Return Convert.ToBoolean(Value, P)
        End Function
        Private Function ToByte(P As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convert.ToByte(Value, P)
        End Function
        Private Function ToChar(P As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convert.ToChar(Value, P)
        End Function
        Private Function ToDateTime(P As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return Convert.ToDateTime(Value, P)
        End Function
        Private Function ToDecimal(P As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(Value, P)
        End Function
        Private Function ToDouble(P As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(Value, P)
        End Function
        Private Function ToInt16(P As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convert.ToInt16(Value, P)
        End Function
        Private Function ToInt32(P As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return Convert.ToInt32(Value, P)
        End Function
        Private Function ToInt64(P As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(Value, P)
        End Function
        Private Function ToSByte(P As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(Value, P)
        End Function
        Private Function ToSingle(P As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(Value, P)
        End Function
        Private Function ToStringP(P As IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(Value, P)
        End Function
        Private Function ToUInt16(P As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(Value, P)
        End Function
        Private Function ToUInt32(P As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(Value, P)
        End Function
        Private Function ToUInt64(P As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(Value, P)
        End Function
    End Class

    Public Class Fields
        Implements IEnumerable

        Private ReadOnly Rs As Recordset

        Friend Sub New(ByVal Owner As Recordset)
            Rs = Owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Rs.ColumnCount
            End Get
        End Property

        ''' <summary>A field by name (any case) or by position from 0.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return New Field(Rs, Rs.Ordinal(Index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(I) New Field(Rs, I)).GetEnumerator()
        End Function
    End Class

    ''' <summary>All rows of the source are read at Open (a keyset cursor); AddNew/Update, edits of
    ''' Fields(...).Value followed by Update (or a move), and Delete are written to the table at once.</summary>
    Public Class Recordset

        Private Const RowIdName As String = "__jetrow"
        Private Cn As Connection
        Private Source As String = ""
        Private Table As String = ""
        Private Names As New List(Of String)
        Private Types As New List(Of Type)
        Private Rows As New List(Of Object())
        Private RowIds As New List(Of Object)
        Private HasRowIds As Boolean
        Private Pos As Integer
        Private Buffer() As Object
        Private Adding As Boolean
        Private Opened As Boolean

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        ''' <summary>rs("X") and rs!X: the Field (so rs("X").Value works late-bound); assigning sets its Value.</summary>
        Default Public Property Item(ByVal Index As Object) As Object
            Get
                Return Fields(Index)
            End Get
            Set(ByVal V As Object)
                Fields(Index).Value = If(TypeOf V Is Field, CType(V, Field).Value, V)
            End Set
        End Property

        Public ReadOnly Property State As Integer
            Get
                Return If(Opened, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return Not Adding AndAlso Pos >= Rows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return Not Adding AndAlso (Pos < 0 OrElse Rows.Count = 0)
            End Get
        End Property

        Friend ReadOnly Property ColumnCount As Integer
            Get
                Return Names.Count
            End Get
        End Property

        Friend Function ColumnName(ByVal I As Integer) As String
            Return Names(I)
        End Function

        Friend Function Ordinal(ByVal Index As Object) As Integer
            If TypeOf Index Is String Then
                Dim I As Integer = Names.FindIndex(Function(N) String.Equals(N, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If I < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & CStr(Index))
                Return I
            End If
            Dim K As Integer = CInt(Index)
            If K < 0 OrElse K >= Names.Count Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
            Return K
        End Function

        Private Sub CheckOpen()
            If Not Opened Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        End Sub

        Private Sub CheckCurrent()
            CheckOpen()
            If Buffer Is Nothing AndAlso (Pos < 0 OrElse Pos >= Rows.Count) Then
                Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            End If
        End Sub

        Friend Function GetValue(ByVal I As Integer) As Object
            CheckCurrent()
            Return If(Buffer IsNot Nothing, Buffer(I), Rows(Pos)(I))
        End Function

        Friend Sub SetValue(ByVal I As Integer, ByVal V As Object)
            CheckCurrent()
            If TypeOf V Is Field Then V = CType(V, Field).Value
            If Buffer Is Nothing Then Buffer = CType(Rows(Pos).Clone(), Object())
            Buffer(I) = If(V, DBNull.Value)
        End Sub

        ''' <summary>Source: a table or saved query name, or a Jet SELECT; ActiveConnection: a Connection or
        ''' a connection string.</summary>
        Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional ByVal Options As Integer = -1)
            If Opened Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            If TypeOf ActiveConnection Is String Then
                Dim C As New Connection
                C.Open(CStr(ActiveConnection))
                ActiveConnection = C
            End If
            Cn = CType(ActiveConnection, Connection)
            Me.Source = CStr(Source).Trim()
            If Not Regex.IsMatch(Me.Source, "\s") OrElse Regex.IsMatch(Me.Source, "^\[[^\]]*\]$") Then Me.Source = "SELECT * FROM [" & Me.Source.Trim("["c, "]"c) & "]"
            Load()
            Opened = True
        End Sub

        Private Sub Load()
            Table = JetSql.FromTable(Source)
            Dim Sql As String = Source
            ' one table read whole: its rowid keeps each row's place for edits and deletes
            Dim M As Match = Regex.Match(Sql, "^\s*select\s+\*\s+from\s+(\[[^\]]+\]|\w+)(\s+(where|order)\b.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            HasRowIds = M.Success
            If HasRowIds Then Sql = Regex.Replace(Sql, "^\s*select\s+\*", "SELECT rowid AS [" & RowIdName & "], *", RegexOptions.IgnoreCase)
            Try
                Read(Sql)
            Catch When HasRowIds
                HasRowIds = False
                Read(Source)
            End Try
            Pos = 0
            Buffer = Nothing
            Adding = False
        End Sub

        Private Sub Read(ByVal Sql As String)
            Names.Clear() : Types.Clear() : Rows.Clear() : RowIds.Clear()
            Dim Cm As SqliteCommand = JetSql.Command(Cn.Sqlite, Sql, Nothing)
            Dim R As OleDbDataReader
            Try
                R = New OleDbDataReader(Cm, Cm.ExecuteReader(), Nothing)
            Catch Ex As SqliteException
                Cm.Dispose()
                Throw JetSql.Wrap(Ex, Sql)
            End Try
            Using R
                Dim First As Integer = If(HasRowIds, 1, 0)
                For I As Integer = First To R.FieldCount - 1
                    Names.Add(R.GetName(I))
                    Types.Add(R.GetFieldType(I))
                Next
                While R.Read()
                    Dim V(Names.Count - 1) As Object
                    For I As Integer = 0 To Names.Count - 1
                        V(I) = R.GetValue(I + First)
                    Next
                    Rows.Add(V)
                    RowIds.Add(If(HasRowIds, R.GetValue(0), Nothing))
                End While
            End Using
        End Sub

        Public Sub Requery(Optional ByVal Options As Integer = -1)
            CheckOpen()
            Load()
        End Sub

        Public Sub AddNew()
            CheckOpen()
            Update()
            Dim V(Names.Count - 1) As Object
            For I As Integer = 0 To V.Length - 1
                V(I) = DBNull.Value
            Next
            Buffer = V
            Adding = True
        End Sub

        Public Sub CancelUpdate()
            Buffer = Nothing
            Adding = False
        End Sub

        ''' <summary>Writes the new or changed record held since AddNew or the first change of a field.</summary>
        Public Sub Update()
            CheckOpen()
            If Buffer Is Nothing Then Exit Sub
            Dim Values As New List(Of Object)
            Dim Cols As New List(Of String)
            If Adding Then
                For I As Integer = 0 To Names.Count - 1
                    If Not TypeOf Buffer(I) Is DBNull Then Cols.Add("[" & Names(I) & "]") : Values.Add(JetSql.ForColumn(Buffer(I), Types(I)))
                Next
                Dim Sql As String = If(Cols.Count = 0, "INSERT INTO [" & Table & "] DEFAULT VALUES",
                    "INSERT INTO [" & Table & "] (" & String.Join(", ", Cols) & ") VALUES (" & String.Join(", ", Cols.Select(Function(C) "?")) & ")")
                JetSql.Execute(Cn.Sqlite, Sql, Values)
                Dim Id As Object = Nothing
                Using Cm As SqliteCommand = Cn.Sqlite.CreateCommand()
                    Cm.CommandText = "SELECT last_insert_rowid()"
                    Id = Cm.ExecuteScalar()
                End Using
                Rows.Add(If(HasRowIds, ReadRow(Id), Buffer))
                RowIds.Add(Id)
                Pos = Rows.Count - 1
            Else
                For I As Integer = 0 To Names.Count - 1
                    If Not Object.Equals(Buffer(I), Rows(Pos)(I)) Then Cols.Add("[" & Names(I) & "] = ?") : Values.Add(JetSql.ForColumn(Buffer(I), Types(I)))
                Next
                If Cols.Count > 0 Then
                    JetSql.Execute(Cn.Sqlite, "UPDATE [" & Table & "] SET " & String.Join(", ", Cols) & RowWhere(Pos, Values), Values)
                End If
                Rows(Pos) = Buffer
            End If
            Buffer = Nothing
            Adding = False
        End Sub

        ''' <summary>The stored values of one row again (defaults and AutoNumber filled in).</summary>
        Private Function ReadRow(ByVal Id As Object) As Object()
            Dim Cm As SqliteCommand = JetSql.Command(Cn.Sqlite, "SELECT * FROM [" & Table & "] WHERE rowid = ?", {Id})
            Using R As New OleDbDataReader(Cm, Cm.ExecuteReader(), Nothing)
                Dim V(Names.Count - 1) As Object
                If R.Read() Then
                    For I As Integer = 0 To Names.Count - 1
                        V(I) = If(I < R.FieldCount, R.GetValue(I), DBNull.Value)
                    Next
                    Return V
                End If
            End Using
            Return Buffer
        End Function

        ''' <summary>" WHERE" for the row at P: its rowid, or all its read values.</summary>
        Private Function RowWhere(ByVal P As Integer, ByVal Values As List(Of Object)) As String
            If HasRowIds Then Values.Add(RowIds(P)) : Return " WHERE rowid = ?"
            Dim Parts As New List(Of String)
            For I As Integer = 0 To Names.Count - 1
                If TypeOf Rows(P)(I) Is DBNull Then
                    Parts.Add("[" & Names(I) & "] IS NULL")
                Else
                    Parts.Add("[" & Names(I) & "] = ?") : Values.Add(JetSql.ForColumn(Rows(P)(I), Types(I)))
                End If
            Next
            Return " WHERE " & String.Join(" AND ", Parts)
        End Function

        Public Sub Delete(Optional ByVal AffectRecords As Integer = 1)
            CheckCurrent()
            If Adding Then CancelUpdate() : Exit Sub
            Buffer = Nothing
            Dim Values As New List(Of Object)
            JetSql.Execute(Cn.Sqlite, "DELETE FROM [" & Table & "]" & RowWhere(Pos, Values), Values)
            Rows.RemoveAt(Pos)
            RowIds.RemoveAt(Pos)
        End Sub

        Private Sub MoveTo(ByVal P As Integer)
            CheckOpen()
            Update()
            Pos = Math.Max(-1, Math.Min(P, Rows.Count))
        End Sub

        Public Sub MoveFirst()
            MoveTo(0)
        End Sub

        Public Sub MoveLast()
            MoveTo(Rows.Count - 1)
        End Sub

        Public Sub MoveNext()
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            MoveTo(Pos + 1)
        End Sub

        Public Sub MovePrevious()
            If BOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            MoveTo(Pos - 1)
        End Sub

        Public Sub Move(ByVal NumRecords As Integer, Optional ByVal Start As Object = Nothing)
            MoveTo(Pos + NumRecords)
        End Sub

        Public Sub Close()
            Opened = False
            Buffer = Nothing
            Adding = False
            Rows.Clear()
            RowIds.Clear()
        End Sub
    End Class

    ''' <summary>The class that COM's Recordset interface names; the program creates either.</summary>
    Public Class RecordsetClass
        Inherits Recordset
    End Class

End Namespace
