' Stand-in for the Microsoft Jet 4.0 engine (Access .mdb files) behind System.Data.OleDb, ADODB and JRO:
' opens the connection string's Data Source file as a SQLite database (Mono.Data.Sqlite) and carries
' the Jet SQL forms that the program sends into SQLite. Shared by stubs/OleDb, stubs/ADODB and stubs/JRO.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>One Jet statement carried into SQLite: the text, the number of parameter markers, and an
    ''' outside file that INSERT INTO t IN 'file' names (attached as "jetin" while it runs).</summary>
    Friend Class JetStatement
        Public Text As String
        Public ParameterCount As Integer
        Public AttachFile As String
        ''' <summary>The Jet type of the column each parameter is compared with or put into (Date or
        ''' Boolean), so that text such as "14/12/2026" or "True" is stored as Jet would store it.</summary>
        Public ParameterTypes As New Dictionary(Of Integer, Type)
    End Class

    Friend NotInheritable Class JetSql

        Private Shared ReadOnly Sync As New Object
        Private Shared Registered As Boolean

        ''' <summary>The value of one key of a connection string ("Data Source", "Jet OLEDB:Database Password" ...).</summary>
        Public Shared Function ConnectionValue(ByVal ConnStr As String, ByVal Key As String) As String
            For Each Part As String In If(ConnStr, "").Split(";"c)
                Dim EqAt As Integer = Part.IndexOf("="c)
                If EqAt > 0 AndAlso String.Equals(Part.Substring(0, EqAt).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then
                    Return Part.Substring(EqAt + 1).Trim().Trim(""""c, "'"c)
                End If
            Next
            Return ""
        End Function

        ''' <summary>The Data Source file of a connection string (or a bare path), with '\' made '/' and a
        ''' relative path taken from the current folder.</summary>
        Public Shared Function DataFile(ByVal ConnStr As String) As String
            Dim F As String = If(If(ConnStr, "").Contains("="), ConnectionValue(ConnStr, "Data Source"), ConnStr)
            Return NormalizePath(F)
        End Function

        Public Shared Function NormalizePath(ByVal F As String) As String
            F = If(F, "").Trim()
            If F = "" Then Return F
            If Path.DirectorySeparatorChar = "/"c Then
                F = F.Replace("\"c, "/"c)
                ' a drive letter has no meaning here: C:/x becomes /x
                If F.Length > 2 AndAlso F(1) = ":"c AndAlso Char.IsLetter(F(0)) Then F = F.Substring(2)
                F = F.Replace("//", "/")
            End If
            If Not Path.IsPathRooted(F) Then F = Path.GetFullPath(F)
            Return If(Path.DirectorySeparatorChar = "/"c, ActualCase(F), F)
        End Function

        ''' <summary>The path as the file system spells it (the program writes POS.DAT for POS.dat):
        ''' SQLite opens files by their exact name.</summary>
        Private Shared Function ActualCase(ByVal F As String) As String
            Dim Cur As String = "/"
            For Each Part As String In F.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim Found As String = Nothing
                Try
                    If Directory.Exists(Cur) Then
                        For Each E As String In Directory.GetFileSystemEntries(Cur)
                            Dim N As String = Path.GetFileName(E)
                            If N = Part Then Found = N : Exit For
                            If Found Is Nothing AndAlso String.Equals(N, Part, StringComparison.OrdinalIgnoreCase) Then Found = N
                        Next
                    End If
                Catch
                End Try
                Cur = Path.Combine(Cur, If(Found, Part))
            Next
            Return Cur
        End Function

        ''' <summary>Opens the file of a Jet connection string as SQLite. A missing or unreadable file fails
        ''' with an OleDbException, as Jet does.</summary>
        Public Shared Function OpenFile(ByVal ConnStr As String) As SqliteConnection
            Register()
            Dim F As String = DataFile(ConnStr)
            If F = "" OrElse Not File.Exists(F) Then
                Throw New OleDbException("Could not find file '" & F & "'.", -2147467259)
            End If
            Dim Cn As New SqliteConnection("Data Source=" & F & ";Version=3;")
            Try
                Cn.Open()
                Using Cm As SqliteCommand = Cn.CreateCommand()
                    Cm.CommandText = "PRAGMA schema_version"
                    Cm.ExecuteScalar()
                    ' Jet writes row after row without waiting for the disk each time
                    Cm.CommandText = "PRAGMA synchronous = OFF"
                    Cm.ExecuteNonQuery()
                End Using
            Catch Ex As Exception
                Cn.Dispose()
                Throw New OleDbException("Unrecognized database format '" & F & "'.", -2147467259, Ex)
            End Try
            Return Cn
        End Function

        Private Shared Sub Register()
            SyncLock Sync
                If Registered Then Exit Sub
                Registered = True
                For Each T As Type In {GetType(JetDateAdd), GetType(JetYear), GetType(JetMonth), GetType(JetDay), GetType(JetToday), GetType(JetNowTime), GetType(JetVal)}
                    SqliteFunction.RegisterFunction(T)
                Next
            End SyncLock
        End Sub

        ''' <summary>Jet stores dates as dates; here they are text in one sortable form.</summary>
        Public Const DateForm As String = "yyyy-MM-dd HH:mm:ss"

        Public Shared Function DateText(ByVal D As Date) As String
            Return D.ToString(DateForm, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Reads a date the way Jet reads #literals# (month first), then other usual forms.
        ''' A text put into a date column is read day first (the program writes such text with S_Date
        ''' "dd/MM/yyyy" on Jet).</summary>
        Public Shared Function TryDate(ByVal S As String, ByRef D As Date, Optional ByVal DayFirst As Boolean = False) As Boolean
            S = If(S, "").Trim()
            If S = "" Then Return False
            Dim MonthFirst() As String = {"M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt", "M/d/yyyy H:mm", "M-d-yyyy"}
            Dim DayFirstForms() As String = {"d/M/yyyy", "d/M/yyyy H:mm:ss", "d/M/yyyy h:mm:ss tt", "d/M/yyyy H:mm", "d-M-yyyy"}
            Dim Forms As New List(Of String) From {DateForm, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFFK", "yyyy/M/d", "yyyy/M/d H:mm:ss"}
            Forms.AddRange(If(DayFirst, DayFirstForms, MonthFirst))
            Forms.AddRange(If(DayFirst, MonthFirst, DayFirstForms))
            Forms.AddRange({"H:mm:ss", "H:mm", "h:mm:ss tt", "h:mm tt"})
            If Date.TryParseExact(S, Forms.ToArray(), CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, D) Then Return True
            Return Date.TryParse(S, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, D) OrElse
                   Date.TryParse(S, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, D)
        End Function

        ''' <summary>A value handed to SQLite: dates become text in DateForm, other values stay.</summary>
        Public Shared Function ToSqlite(ByVal V As Object) As Object
            If TypeOf V Is ADODB.Field Then V = CType(V, ADODB.Field).Value
            If V Is Nothing Then Return DBNull.Value
            If TypeOf V Is Date Then Return DateText(CDate(V))
            If TypeOf V Is Boolean Then Return If(CBool(V), 1, 0)
            Return V
        End Function

        ''' <summary>A value put into a column whose values Jet gives as type Want, in the form SQLite keeps
        ''' it: dates as DateForm text, Yes/No as 1/0, numbers from text.</summary>
        Public Shared Function ForColumn(ByVal V As Object, ByVal Want As Type) As Object
            If TypeOf V Is ADODB.Field Then V = CType(V, ADODB.Field).Value
            If V Is Nothing OrElse TypeOf V Is DBNull Then Return DBNull.Value
            Try
                If Want Is GetType(Date) Then
                    Dim D As Date
                    If TypeOf V Is Date Then Return DateText(CDate(V))
                    If TypeOf V Is String Then Return If(TryDate(CStr(V), D, True), DateText(D), V)
                    If IsNumeric(V) Then Return DateText(Date.FromOADate(CDbl(V)))
                ElseIf Want Is GetType(Boolean) Then
                    Return If(CBool(V), 1, 0)
                ElseIf Want Is GetType(String) Then
                    If TypeOf V Is Boolean OrElse TypeOf V Is Date Then Return CStr(V)
                ElseIf Want IsNot Nothing AndAlso Want IsNot GetType(Object) AndAlso Want IsNot GetType(Byte()) Then
                    If TypeOf V Is Boolean Then Return If(CBool(V), -1, 0)
                    If TypeOf V Is String Then
                        If CStr(V).Trim() = "" Then Return DBNull.Value
                        If IsNumeric(V) Then Return CDbl(V)
                    End If
                End If
            Catch
            End Try
            Return ToSqlite(V)
        End Function

        Private Shared Function IsWordChar(ByVal C As Char) As Boolean
            Return Char.IsLetterOrDigit(C) OrElse C = "_"c
        End Function

        ''' <summary>Splits Jet SQL into tokens: 'strings', "strings", #dates#, [names], words, numbers, and
        ''' single characters (two for &lt;&gt; &lt;= &gt;=).</summary>
        Private Shared Function Tokens(ByVal Sql As String) As List(Of String)
            Dim L As New List(Of String)
            Dim I As Integer = 0, N As Integer = Sql.Length
            While I < N
                Dim C As Char = Sql(I)
                Dim J As Integer = I + 1
                If Char.IsWhiteSpace(C) Then
                    While J < N AndAlso Char.IsWhiteSpace(Sql(J)) : J += 1 : End While
                    L.Add(" ")
                    I = J
                    Continue While
                ElseIf C = "'"c OrElse C = """"c Then
                    While J < N
                        If Sql(J) = C Then
                            If J + 1 < N AndAlso Sql(J + 1) = C Then J += 2 : Continue While
                            J += 1 : Exit While
                        End If
                        J += 1
                    End While
                ElseIf C = "["c Then
                    While J < N AndAlso Sql(J) <> "]"c : J += 1 : End While
                    J = Math.Min(J + 1, N)
                ElseIf C = "#"c Then
                    Dim K As Integer = Sql.IndexOf("#"c, J)
                    If K > J AndAlso K - J < 40 AndAlso Not Sql.Substring(J, K - J).Contains(vbLf) Then J = K + 1
                ElseIf C = "@"c Then
                    While J < N AndAlso (IsWordChar(Sql(J)) OrElse Sql(J) = "@"c) : J += 1 : End While
                ElseIf IsWordChar(C) OrElse C = "$"c Then
                    While J < N AndAlso (IsWordChar(Sql(J)) OrElse Sql(J) = "$"c OrElse (Sql(J) = "."c AndAlso Char.IsDigit(C) AndAlso J + 1 < N AndAlso Char.IsDigit(Sql(J + 1)))) : J += 1 : End While
                ElseIf (C = "<"c OrElse C = ">"c OrElse C = "!"c) AndAlso J < N AndAlso (Sql(J) = "="c OrElse Sql(J) = ">"c) Then
                    J += 1
                End If
                L.Add(Sql.Substring(I, J - I))
                I = J
            End While
            Return L
        End Function

        Private Shared Function Word(ByVal T As String, ByVal W As String) As Boolean
            Return String.Equals(T, W, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>The next token after index I that is not a space, or -1.</summary>
        Private Shared Function NextToken(ByVal L As List(Of String), ByVal I As Integer) As Integer
            For K As Integer = I + 1 To L.Count - 1
                If L(K) <> " " Then Return K
            Next
            Return -1
        End Function

        Private Shared Function PrevToken(ByVal L As List(Of String), ByVal I As Integer) As Integer
            For K As Integer = I - 1 To 0 Step -1
                If L(K) <> " " Then Return K
            Next
            Return -1
        End Function

        Private Shared ReadOnly Schemas As New Dictionary(Of String, KeyValuePair(Of Long, Dictionary(Of String, Dictionary(Of String, Type))))

        ''' <summary>Table (lower case) to column (lower case) to Jet type, read again when the schema changes.</summary>
        Private Shared Function Schema(ByVal Cn As SqliteConnection) As Dictionary(Of String, Dictionary(Of String, Type))
            Dim Version As Long
            Using Cm As SqliteCommand = Cn.CreateCommand()
                Cm.CommandText = "PRAGMA schema_version"
                Version = Convert.ToInt64(Cm.ExecuteScalar())
            End Using
            Dim Key As String = Cn.DataSource & "|" & Cn.ConnectionString
            SyncLock Schemas
                If Schemas.ContainsKey(Key) AndAlso Schemas(Key).Key = Version Then Return Schemas(Key).Value
            End SyncLock
            Dim D As New Dictionary(Of String, Dictionary(Of String, Type))
            Using Cm As SqliteCommand = Cn.CreateCommand()
                Cm.CommandText = "SELECT m.name, p.name, p.type FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type IN ('table', 'view')"
                Using Rd As SqliteDataReader = Cm.ExecuteReader()
                    While Rd.Read()
                        Dim T As String = Convert.ToString(Rd.GetValue(0)).ToLowerInvariant()
                        If Not D.ContainsKey(T) Then D(T) = New Dictionary(Of String, Type)
                        D(T)(Convert.ToString(Rd.GetValue(1)).ToLowerInvariant()) = TypeOfDeclared(Convert.ToString(Rd.GetValue(2)))
                    End While
                End Using
            End Using
            SyncLock Schemas
                Schemas(Key) = New KeyValuePair(Of Long, Dictionary(Of String, Dictionary(Of String, Type)))(Version, D)
            End SyncLock
            Return D
        End Function

        Private Shared Function IsName(ByVal T As String) As Boolean
            If T.StartsWith("[") Then Return True
            If Not (Char.IsLetter(T(0)) OrElse T(0) = "_"c) Then Return False
            Return Not {"and", "or", "not", "where", "set", "values", "select", "on", "between", "like", "is", "null", "in"}.Contains(T.ToLowerInvariant())
        End Function

        Private Shared Function Bare(ByVal T As String) As String
            Return T.Trim("["c, "]"c).ToLowerInvariant()
        End Function

        ''' <summary>Carries one Jet statement into SQLite (the forms are listed in the README). With the
        ''' connection, text and parameters put into or compared with a column are given that column's
        ''' Jet type (dates, Yes/No) and text comparisons ignore case.</summary>
        Public Shared Function Translate(ByVal Sql As String, Optional ByVal Cn As SqliteConnection = Nothing) As JetStatement
            Dim R As New JetStatement
            Dim L As List(Of String) = Tokens(If(Sql, "").Trim().TrimEnd(";"c))
            ' the tables the statement names, and the columns of INSERT INTO t (columns)
            Dim Tables As New List(Of String), InsertCols As New List(Of String)
            For K As Integer = 0 To L.Count - 1
                If Word(L(K), "From") OrElse Word(L(K), "Join") OrElse Word(L(K), "Into") OrElse Word(L(K), "Update") Then
                    Dim Nx As Integer = NextToken(L, K)
                    While Nx > 0 AndAlso L(Nx) = "(" : Nx = NextToken(L, Nx) : End While
                    If Nx > 0 AndAlso IsName(L(Nx)) Then Tables.Add(Bare(L(Nx)))
                    If Word(L(K), "Into") AndAlso Nx > 0 Then
                        Dim Op As Integer = NextToken(L, Nx)
                        If Op > 0 AndAlso Word(L(Op), "In") Then Op = NextToken(L, NextToken(L, Op))
                        If Op > 0 AndAlso L(Op) = "(" Then
                            Dim Q As Integer = NextToken(L, Op)
                            While Q > 0 AndAlso L(Q) <> ")"
                                If L(Q) <> "," Then InsertCols.Add(Bare(L(Q)))
                                Q = NextToken(L, Q)
                            End While
                        End If
                    End If
                End If
            Next
            Dim Types As Dictionary(Of String, Dictionary(Of String, Type)) = Nothing
            Dim TypeOfName = Function(Name As String) As Type
                                 If Cn Is Nothing OrElse Name Is Nothing Then Return Nothing
                                 If Types Is Nothing Then Types = Schema(Cn)
                                 For Each Tb As String In Tables
                                     If Types.ContainsKey(Tb) AndAlso Types(Tb).ContainsKey(Name) Then Return Types(Tb)(Name)
                                 Next
                                 Return Nothing
                             End Function
            Dim InValues As Boolean, ValuesDepth As Integer, ValueIndex As Integer
            ' the column a value at token K is compared with or put into
            Dim TargetOf = Function(K As Integer) As String
                               If InValues Then Return If(ValueIndex < InsertCols.Count, InsertCols(ValueIndex), Nothing)
                               Dim P As Integer = PrevToken(L, K)
                               If P < 0 Then Return Nothing
                               If Word(L(P), "And") Then
                                   ' Between a And b
                                   Dim P2 As Integer = PrevToken(L, P), P3 As Integer = If(P2 > 0, PrevToken(L, P2), -1)
                                   If P3 > 0 AndAlso Word(L(P3), "Between") Then P = P3 Else Return Nothing
                               End If
                               If {"=", "<>", "<", ">", "<=", ">=", "Between"}.Any(Function(Op) Word(L(P), Op)) Then
                                   Dim Nm As Integer = PrevToken(L, P)
                                   If Nm >= 0 AndAlso IsName(L(Nm)) Then Return Bare(L(Nm))
                               End If
                               Return Nothing
                           End Function
            ' CREATE TABLE / ALTER TABLE: a Yes/No column that an insert leaves out is False, as in Jet
            Dim First As Integer = NextToken(L, -1)
            Dim IsDdl As Boolean = First >= 0 AndAlso (Word(L(First), "Create") OrElse Word(L(First), "Alter")) AndAlso
                                   NextToken(L, First) > 0 AndAlso Word(L(NextToken(L, First)), "Table")
            ' LIMIT clauses owed at a bracket depth (TOP n)
            Dim Limits As New Dictionary(Of Integer, String)
            Dim Depth As Integer = 0
            Dim Sb As New StringBuilder
            Dim I As Integer = 0
            While I < L.Count
                Dim T As String = L(I)
                Dim C As Char = T(0)
                If C = """"c Then
                    T = "'" & T.Substring(1, Math.Max(0, T.Length - 2)).Replace("""""", """").Replace("'", "''") & "'"
                    C = "'"c
                End If
                If T = "(" Then
                    Depth += 1
                ElseIf T = ")" Then
                    If Limits.ContainsKey(Depth) Then Sb.Append(" LIMIT " & Limits(Depth)) : Limits.Remove(Depth)
                    If InValues AndAlso Depth = ValuesDepth Then InValues = False
                    Depth -= 1
                ElseIf T = "," Then
                    If InValues AndAlso Depth = ValuesDepth Then ValueIndex += 1
                ElseIf Word(T, "Values") Then
                    InValues = True : ValuesDepth = Depth + 1 : ValueIndex = 0
                ElseIf IsDdl AndAlso (Word(T, "bit") OrElse Word(T, "YesNo") OrElse Word(T, "Logical")) AndAlso PrevToken(L, I) >= 0 AndAlso IsName(L(PrevToken(L, I))) Then
                    Dim K As Integer = NextToken(L, I), Level As Integer = 0, HasDefault As Boolean
                    While K > 0 AndAlso Not (Level = 0 AndAlso (L(K) = "," OrElse L(K) = ")"))
                        If L(K) = "(" Then Level += 1
                        If L(K) = ")" Then Level -= 1
                        If Word(L(K), "Default") Then HasDefault = True
                        K = NextToken(L, K)
                    End While
                    If Not HasDefault Then T &= " DEFAULT 0"
                ElseIf C = "'"c Then
                    ' text put into or compared with a date or Yes/No column is stored as Jet would
                    Dim Want As Type = If(Cn Is Nothing, Nothing, TypeOfName(TargetOf(I)))
                    Dim Inner As String = T.Substring(1, Math.Max(0, T.Length - 2)).Replace("''", "'")
                    Dim D As Date
                    If Want Is GetType(Date) AndAlso TryDate(Inner, D, True) Then
                        T = "'" & DateText(D) & "'"
                    ElseIf Want Is GetType(Boolean) AndAlso (Word(Inner, "True") OrElse Word(Inner, "False")) Then
                        T = If(Word(Inner, "True"), "1", "0")
                    ElseIf Want Is GetType(String) AndAlso Not InValues Then
                        ' Jet compares text without regard to case
                        T &= " COLLATE NOCASE"
                    End If
                ElseIf C = "#"c AndAlso T.Length > 2 AndAlso T.EndsWith("#") Then
                    Dim D As Date
                    If TryDate(T.Substring(1, T.Length - 2), D) Then T = "'" & DateText(D) & "'"
                ElseIf T = "?" OrElse (C = "@"c AndAlso T.Length > 1 AndAlso Not T.StartsWith("@@")) Then
                    Dim Want As Type = If(Cn Is Nothing, Nothing, TypeOfName(TargetOf(I)))
                    If Want Is GetType(Date) OrElse Want Is GetType(Boolean) Then R.ParameterTypes(R.ParameterCount) = Want
                    T = "@p" & R.ParameterCount & If(Want Is GetType(String) AndAlso Not InValues, " COLLATE NOCASE", "")
                    R.ParameterCount += 1
                ElseIf Word(T, "@@IDENTITY") Then
                    T = "last_insert_rowid()"
                ElseIf T = "&" Then
                    T = "||"
                ElseIf T = "/" Then
                    T = "* 1.0 /"
                ElseIf T = "!=" Then
                    T = "<>"
                ElseIf (Word(T, "Date") OrElse Word(T, "Now")) AndAlso NextToken(L, I) > 0 AndAlso L(NextToken(L, I)) = "(" Then
                    ' Date(), Now(): the Jet forms of today and now
                    T = "Jet" & T
                ElseIf IsName(T) AndAlso Cn IsNot Nothing AndAlso NextToken(L, I) > 0 AndAlso L(NextToken(L, I)) = "+" AndAlso
                       TypeOfName(Bare(T)) Is GetType(Date) AndAlso (PrevToken(L, I) < 0 OrElse L(PrevToken(L, I)) <> ".") Then
                    ' a date column plus a number of days
                    Dim Nn As Integer = NextToken(L, NextToken(L, I))
                    If Nn > 0 AndAlso (IsName(L(Nn)) OrElse IsNumeric(L(Nn))) AndAlso (NextToken(L, Nn) < 0 OrElse L(NextToken(L, Nn)) <> ".") Then
                        Sb.Append("DateAdd('d', " & L(Nn) & ", " & T & ")")
                        I = Nn + 1
                        Continue While
                    End If
                ElseIf Word(T, "True") Then
                    T = "1"
                ElseIf Word(T, "False") Then
                    T = "0"
                ElseIf Word(T, "Mod") Then
                    T = "%"
                ElseIf Word(T, "Top") Then
                    Dim P As Integer = PrevToken(L, I), Nx As Integer = NextToken(L, I)
                    If P >= 0 AndAlso Nx > 0 AndAlso (Word(L(P), "Select") OrElse Word(L(P), "Distinct")) AndAlso IsNumeric(L(Nx)) Then
                        Limits(Depth) = L(Nx)
                        I = Nx + 1
                        Dim Nn As Integer = NextToken(L, Nx)
                        If Nn > 0 AndAlso Word(L(Nn), "Percent") Then I = Nn + 1
                        Continue While
                    End If
                ElseIf Word(T, "Delete") Then
                    ' DELETE * FROM t, DELETE t.* FROM t
                    Dim Nx As Integer = NextToken(L, I)
                    If Nx > 0 AndAlso Not Word(L(Nx), "From") Then
                        Dim F As Integer = Nx
                        While F >= 0 AndAlso F < L.Count AndAlso Not Word(L(F), "From") : F = NextToken(L, F) : End While
                        If F > 0 Then Sb.Append("DELETE ") : I = F : Continue While
                    End If
                ElseIf Word(T, "In") Then
                    ' INSERT INTO t IN 'file' SELECT ...: the file is attached as jetin
                    Dim Nx As Integer = NextToken(L, I), P As Integer = PrevToken(L, I)
                    Dim PP As Integer = If(P > 0, PrevToken(L, P), -1)
                    If Nx > 0 AndAlso L(Nx).Length > 1 AndAlso L(Nx).StartsWith("'") AndAlso PP >= 0 AndAlso Word(L(PP), "Into") Then
                        R.AttachFile = L(Nx).Substring(1, L(Nx).Length - 2).Replace("''", "'")
                        ' the table name already written: put jetin. before it
                        Dim Txt As String = Sb.ToString().TrimEnd()
                        Dim NameAt As Integer = Txt.Length - L(P).Length
                        Sb.Length = 0
                        Sb.Append(Txt.Substring(0, NameAt) & "jetin." & L(P) & " ")
                        I = Nx + 1
                        Continue While
                    End If
                End If
                Sb.Append(T)
                I += 1
            End While
            For Each D As Integer In Limits.Keys.OrderByDescending(Function(K) K)
                Sb.Append(" LIMIT " & Limits(D))
            Next
            R.Text = Sb.ToString()
            Return R
        End Function

        ''' <summary>The names Jet gives the columns of a result: a name that more than one column has is
        ''' given as Table.Column (the table's alias where the statement gives it one); the others stay as
        ''' they are.</summary>
        Public Shared Function ColumnNames(ByVal R As SqliteDataReader, ByVal Cn As SqliteConnection, ByVal Sql As String) As String()
            Dim Names(R.FieldCount - 1) As String
            For I As Integer = 0 To Names.Length - 1
                Names(I) = R.GetName(I)
            Next
            Dim Clash As List(Of String) = Names.GroupBy(Function(N) N, StringComparer.OrdinalIgnoreCase).Where(Function(G) G.Count() > 1).Select(Function(G) G.Key).ToList()
            If Clash.Count = 0 Then Return Names
            Dim Info As DataTable = Nothing
            Try : Info = R.GetSchemaTable() : Catch : End Try
            ' the tables of FROM and JOIN in order: {table, name to give (alias or table)}
            Dim Sources As New List(Of String())
            Dim L As List(Of String) = Tokens(If(Sql, ""))
            For K As Integer = 0 To L.Count - 1
                If Not (Word(L(K), "From") OrElse Word(L(K), "Join")) Then Continue For
                Dim Nx As Integer = NextToken(L, K)
                While Nx > 0 AndAlso L(Nx) = "(" : Nx = NextToken(L, Nx) : End While
                If Nx < 0 OrElse Not IsName(L(Nx)) Then Continue For
                Dim Tb As String = L(Nx).Trim("["c, "]"c), Shown As String = Tb
                Dim A As Integer = NextToken(L, Nx)
                If A > 0 AndAlso Word(L(A), "As") Then A = NextToken(L, A)
                If A > 0 AndAlso IsName(L(A)) AndAlso Not {"inner", "left", "right", "outer", "cross", "join", "where", "order", "group", "having", "union", "limit"}.Contains(Bare(L(A))) Then Shown = L(A).Trim("["c, "]"c)
                Sources.Add({Tb, Shown})
            Next
            Dim Cols As Dictionary(Of String, Dictionary(Of String, Type)) = Schema(Cn)
            For Each N As String In Clash
                Dim At As List(Of Integer) = Enumerable.Range(0, Names.Length).Where(Function(I) String.Equals(Names(I), N, StringComparison.OrdinalIgnoreCase)).ToList()
                ' the sources that have such a column, in the order SELECT * lists them
                Dim Having As List(Of String()) = Sources.Where(Function(S) Cols.ContainsKey(S(0).ToLowerInvariant()) AndAlso Cols(S(0).ToLowerInvariant()).ContainsKey(N.ToLowerInvariant())).ToList()
                ' the table SQLite gives each (a view's column gives the table under the view)
                Dim Bases As List(Of String) = At.Select(Function(I) If(Info IsNot Nothing AndAlso I < Info.Rows.Count AndAlso Info.Columns.Contains("BaseTableName"), Convert.ToString(Info.Rows(I)("BaseTableName")), "")).ToList()
                Dim ByBase As List(Of List(Of String())) = Bases.Select(Function(B) Sources.Where(Function(S) String.Equals(S(0), B, StringComparison.OrdinalIgnoreCase)).ToList()).ToList()
                For J As Integer = 0 To At.Count - 1
                    If ByBase.All(Function(X) X.Count = 1) AndAlso ByBase.Select(Function(X) X(0)(1)).Distinct(StringComparer.OrdinalIgnoreCase).Count() = At.Count Then
                        Names(At(J)) = ByBase(J)(0)(1) & "." & Names(At(J))
                    ElseIf Having.Count = At.Count Then
                        Names(At(J)) = Having(J)(1) & "." & Names(At(J))
                    ElseIf Bases(J) <> "" Then
                        Names(At(J)) = Bases(J) & "." & Names(At(J))
                    End If
                Next
            Next
            Return Names
        End Function

        ''' <summary>The table name of "SELECT ... FROM t ..." (for the command builder and ADODB updates).</summary>
        Public Shared Function FromTable(ByVal Sql As String) As String
            Dim L As List(Of String) = Tokens(If(Sql, ""))
            For I As Integer = 0 To L.Count - 1
                If Word(L(I), "From") Then
                    Dim Nx As Integer = NextToken(L, I)
                    If Nx > 0 Then Return L(Nx).Trim("["c, "]"c)
                End If
            Next
            ' a bare table name
            Return If(Sql, "").Trim().Trim("["c, "]"c)
        End Function

        ''' <summary>Runs one Jet statement on an open SQLite connection with positional values.</summary>
        Public Shared Function Command(ByVal Cn As SqliteConnection, ByVal Sql As String, ByVal Values As IList(Of Object)) As SqliteCommand
            Dim St As JetStatement = Translate(Sql, Cn)
            Dim Cm As SqliteCommand = Cn.CreateCommand()
            Cm.CommandText = St.Text
            For P As Integer = 0 To St.ParameterCount - 1
                If Values Is Nothing OrElse P >= Values.Count Then
                    Throw New OleDbException("No value given for one or more required parameters.", -2147217904)
                End If
                Dim V As Object = If(St.ParameterTypes.ContainsKey(P), ForColumn(Values(P), St.ParameterTypes(P)), ToSqlite(Values(P)))
                Cm.Parameters.Add(New SqliteParameter("@p" & P, V))
            Next
            If St.AttachFile <> "" Then
                Detach(Cn)
                Using A As SqliteCommand = Cn.CreateCommand()
                    A.CommandText = "ATTACH DATABASE @f AS jetin"
                    A.Parameters.Add(New SqliteParameter("@f", NormalizePath(St.AttachFile)))
                    Try : A.ExecuteNonQuery() : Catch : End Try
                End Using
                AddHandler Cm.Disposed, Sub(S As Object, E As EventArgs) Detach(Cn)
            End If
            Return Cm
        End Function

        Private Shared Sub Detach(ByVal Cn As SqliteConnection)
            Try
                Using A As SqliteCommand = Cn.CreateCommand()
                    A.CommandText = "DETACH DATABASE jetin"
                    A.ExecuteNonQuery()
                End Using
            Catch
            End Try
        End Sub

        ''' <summary>Runs a statement that returns no rows; the number of rows it changed.</summary>
        Public Shared Function Execute(ByVal Cn As SqliteConnection, ByVal Sql As String, ByVal Values As IList(Of Object)) As Integer
            Try
                Using Cm As SqliteCommand = Command(Cn, Sql, Values)
                    Return Cm.ExecuteNonQuery()
                End Using
            Catch Ex As SqliteException
                Throw Wrap(Ex, Sql)
            End Try
        End Function

        Public Shared Function Wrap(ByVal Ex As Exception, ByVal Sql As String) As OleDbException
            Return New OleDbException(Ex.Message & " [" & Sql & "]", -2147217900, Ex)
        End Function

        ''' <summary>A value read from SQLite given the type Jet would give the column (declared type),
        ''' whatever SQLite holds: 'True' in a bit column, a dd/MM/yyyy date in a datetime column.</summary>
        Public Shared Function FromSqlite(ByVal Raw As Object, ByVal Want As Type) As Object
            If Raw Is Nothing OrElse TypeOf Raw Is DBNull Then Return DBNull.Value
            If Want Is Nothing OrElse Want Is GetType(Object) OrElse Raw.GetType() Is Want Then Return Raw
            Try
                If Want Is GetType(Boolean) Then
                    If TypeOf Raw Is String Then
                        Dim S As String = CStr(Raw).Trim()
                        If S = "" Then Return DBNull.Value
                        If IsNumeric(S) Then Return Val(S) <> 0
                        Return Boolean.Parse(S)
                    End If
                    Return Convert.ToDouble(Raw, CultureInfo.InvariantCulture) <> 0
                ElseIf Want Is GetType(Date) Then
                    Dim D As Date
                    If TypeOf Raw Is String Then
                        If TryDate(CStr(Raw), D, True) Then Return D
                        Return DBNull.Value
                    End If
                    Return Date.FromOADate(Convert.ToDouble(Raw, CultureInfo.InvariantCulture))
                ElseIf Want Is GetType(String) Then
                    Return Convert.ToString(Raw, CultureInfo.InvariantCulture)
                Else
                    If TypeOf Raw Is String AndAlso CStr(Raw).Trim() = "" Then Return DBNull.Value
                    Return Convert.ChangeType(Raw, Want, CultureInfo.InvariantCulture)
                End If
            Catch
                Return DBNull.Value
            End Try
        End Function

        ''' <summary>The .NET type Jet gives a column of this declared type.</summary>
        Public Shared Function TypeOfDeclared(ByVal Declared As String) As Type
            Dim D As String = If(Declared, "").ToUpperInvariant()
            Dim Paren As Integer = D.IndexOf("("c)
            If Paren >= 0 Then D = D.Substring(0, Paren)
            D = D.Trim()
            Select Case D
                Case "" : Return GetType(Object)
                Case "BIT", "BOOL", "BOOLEAN", "YESNO", "LOGICAL" : Return GetType(Boolean)
                Case "DATETIME", "SMALLDATETIME", "DATE", "TIME", "TIMESTAMP", "DATETIME2" : Return GetType(Date)
                Case "TINYINT", "BYTE" : Return GetType(Byte)
                Case "SMALLINT", "SHORT", "INTEGER2" : Return GetType(Short)
                Case "INT", "LONG", "INTEGER4", "MEDIUMINT" : Return GetType(Integer)
                Case "INTEGER", "BIGINT", "COUNTER", "AUTOINCREMENT", "IDENTITY" : Return GetType(Long)
                Case "REAL", "FLOAT", "DOUBLE", "SINGLE", "NUMBER" : Return GetType(Double)
                Case "MONEY", "CURRENCY", "SMALLMONEY", "DECIMAL", "NUMERIC" : Return GetType(Decimal)
                Case "BLOB", "IMAGE", "BINARY", "VARBINARY", "LONGBINARY", "OLEOBJECT" : Return GetType(Byte())
                Case Else : Return GetType(String)
            End Select
        End Function
    End Class

End Namespace
